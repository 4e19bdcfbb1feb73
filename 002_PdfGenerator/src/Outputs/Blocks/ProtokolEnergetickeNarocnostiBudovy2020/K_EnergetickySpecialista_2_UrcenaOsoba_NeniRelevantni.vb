' Builds the same designated-person heading and italic note as the data-driven block, but fills
' both value cells with a dash, so the output is identical whatever D holds. init clears the
' inherited paragraphs and replaces __Heading and __Table on each call.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
    Public Class K_EnergetickySpecialista_2_UrcenaOsoba_NeniRelevantni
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
            THead.addTCell(New Paragraph("<b>URČENÁ OSOBA</b>"), New TextPadding(3, 3, 3, 3))

            THead.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            __Heading.addTHeader(THead)

            Dim TBody As New TBody
            TBody.addTColumn(520)

            ' Shading set on the row covers the whole note, whereas the data row below shades only
            ' its label cells.
            TBody.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            TBody.addTCell(New Paragraph("<i>V případě, že je energetickým specialistou právnická osoba, musí být v souladu s §10 odst. 2 písm. b) určena fyzická osoba, která je držitelem oprávnění k výkonu činnosti energetického specialisty.</i>"))

            TBody.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))
            TBody.addTGrid("TYPE_HORIZONTAL", 1.3, New ColorGrid("#5B5C5C"), 0)

            __Heading.addTBody(TBody)
        End Sub

        Private Sub addTable(D As Data)
            __Table = New Table

            Dim TBody As New TBody

            TBody.addTColumn(104)
            TBody.addTColumn(156)
            TBody.addTColumn(104)
            TBody.addTColumn(156)

            ' Column layout and labels match the data-driven variant cell for cell; only the
            ' second and fourth cells differ, each holding a dash.
            TBody.addTRow(New TextSize(8), New AlignHorizontal("left"))
            TBody.addTCell(New Paragraph("<b>Jméno a příjmení:</b>"), New ColorBack("#F0F0F0"))
            TBody.addTCell(New Paragraph("-"))
            TBody.addTCell(New Paragraph("<b>Číslo oprávnění:</b>"), New ColorBack("#F0F0F0"))
            TBody.addTCell(New Paragraph("-"))

            ' Inner and outer grids both use 0.3, so the data table is drawn with uniform thin
            ' lines, while the heading's outer frame is 1.3.
            TBody.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
            TBody.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))

            __Table.addTBody(TBody)
        End Sub
    End Class
End Namespace
