' Builds the designated-person block: a shaded heading with an italic legal note beneath it, then
' one four-column row with labels for name and authorisation number and two values from D. init
' clears the inherited paragraphs and replaces __Heading and __Table, so each call starts from
' empty.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
    Public Class K_EnergetickySpecialista_2_UrcenaOsoba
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

            ' The heading table gets a second, body part for the note. Its outer grid is 0.3,
            ' thinner than the header's 1.3, and a separate horizontal grid of 1.3 is added.
            Dim TBody As New TBody
            TBody.addTColumn(520)

            TBody.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            TBody.addTCell(New Paragraph("<i>V případě, že je energetickým specialistou právnická osoba, musí být v souladu s §10 odst. 2 písm. b) určena fyzická osoba, která je držitelem oprávnění k výkonu činnosti energetického specialisty.</i>"))

            TBody.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))
            TBody.addTGrid("TYPE_HORIZONTAL", 1.3, New ColorGrid("#5B5C5C"), 0)

            __Heading.addTBody(TBody)
        End Sub

        Private Sub addTable(D As Data)
            __Table = New Table

            Dim TBody As New TBody

            ' Same 104/156/104/156 split as the specialist block, summing to 520.
            TBody.addTColumn(104)
            TBody.addTColumn(156)
            TBody.addTColumn(104)
            TBody.addTColumn(156)

            ' D.Value(1, 1) fills the name cell and D.Value(1, 2) the number cell; only row 1 of D
            ' is read here.
            TBody.addTRow(New TextSize(8), New AlignHorizontal("left"))
            TBody.addTCell(New Paragraph("<b>Jméno a příjmení:</b>"), New ColorBack("#F0F0F0"))
            TBody.addTCell(New TextBox(D.Value(1, 1)))
            TBody.addTCell(New Paragraph("<b>Číslo oprávnění:</b>"), New ColorBack("#F0F0F0"))
            TBody.addTCell(New TextBox(D.Value(1, 2)))

            TBody.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
            TBody.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))

            __Table.addTBody(TBody)
        End Sub
    End Class
End Namespace
