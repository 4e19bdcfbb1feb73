' Builds the energy specialist block: a shaded heading, then a two-row, four-column grid where
' shaded label cells alternate with value cells read from D. init clears the inherited paragraphs
' and rebuilds __Heading and __Table, so only the contents of D vary between outputs.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
    Public Class K_EnergetickySpecialista_1_EnergetickySpecialista
        Inherits Block

        Public Overrides Sub init(D As Data)
            Me.__Paragraphs.Clear()
            addHeading()
            addTable(D)
        End Sub

        Private Sub addHeading()
            __Heading = New Table

            Dim THead As New THeader
            THead.addTColumn(520)

            THead.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            THead.addTCell(New Paragraph("<b>ENERGETICKÝ SPECIALISTA</b>"), New TextPadding(3, 3, 3, 3))

            THead.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            __Heading.addTHeader(THead)

        End Sub

        Private Sub addTable(D As Data)
            __Table = New Table

            Dim TBody As New TBody

            ' Label and value columns alternate, and 104 + 156 + 104 + 156 = 520 matches the
            ' heading width.
            TBody.addTColumn(104)
            TBody.addTColumn(156)
            TBody.addTColumn(104)
            TBody.addTColumn(156)

            ' Each row takes exactly four cells in column order. In each D.Value call the first
            ' index equals the grid row and the second the value cell's position within that row,
            ' so D.Value(2, 2) lands in the bottom-right cell.
            TBody.addTRow(New TextSize(8), New AlignHorizontal("left"))
            TBody.addTCell(New Paragraph("<b>Jméno / obchodní firma:</b>"), New ColorBack("#F0F0F0"))
            TBody.addTCell(New TextBox(D.Value(1, 1)))
            TBody.addTCell(New Paragraph("<b>Číslo oprávnění:</b>"), New ColorBack("#F0F0F0"))
            TBody.addTCell(New TextBox(D.Value(1, 2)))

            TBody.addTRow(New TextSize(8), New AlignHorizontal("left"))
            TBody.addTCell(New Paragraph("<b>Telefon:</b>"), New ColorBack("#F0F0F0"))
            TBody.addTCell(New TextBox(D.Value(2, 1)))
            TBody.addTCell(New Paragraph("<b>E-mail:</b>"), New ColorBack("#F0F0F0"))
            TBody.addTCell(New TextBox(D.Value(2, 2)))

            TBody.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
            TBody.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))

            __Table.addTBody(TBody)
        End Sub
    End Class
End Namespace
