' Renders the geometric characteristics block. It has a shaded title table, then a three-column
' table with a header row (parameter, units, value) and five parameter rows. init clears
' paragraphs, then builds the heading and then the table. Each value cell shows D.Value(n, 1) as
' passed, with no formatting or conversion, so the text form of each number must be prepared
' before it reaches this block. The unit strings are fixed here.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Images
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Outputs.Blocks
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
    Public Class A_IdentifikacniUdaje_3_GeometrickeCharakteristiky
        Inherits Block

        Public Overrides Sub init(ByVal D As Data)
            __Paragraphs.Clear()
            addHeading()
            addTable(D)
        End Sub

        Private Sub addHeading()
            __Heading = New Tables.Table
            Dim h As New Tables.THeader
            h.addTColumn(520)
            h.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            h.addTCell(New Contents.Paragraph("<b>GEOMETRICKÉ CHARAKTERISTIKY</b>"), New TextPadding(3, 3, 3, 3))
            h.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            __Heading.addTHeader(h)
        End Sub

        Private Sub addTable(ByVal D As Data)
            __Table = New Tables.Table
            Dim h As New Tables.THeader
            ' 260 + 104 + 156 = 520, the same total width as the heading's single column. The body
            ' repeats these widths so the header and body columns line up.
            h.addTColumn(260)
            h.addTColumn(104)
            h.addTColumn(156)
            h.addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
            ' The row is centred, but this first cell overrides that with left alignment, matching
            ' the label cells in the body.
            h.addTCell(New Contents.Paragraph("<b>Parametr</b>", New AlignHorizontal("left")))
            h.addTCell(New Contents.Paragraph("<b>Jednotky</b>"))
            h.addTCell(New Contents.Paragraph("<b>Hodnota</b>"))
            h.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
            h.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))
            __Table.addTHeader(h)

            Dim b As New Tables.TBody
            b.addTColumn(260)
            b.addTColumn(104)
            b.addTColumn(156)
            b.addTRow(New TextSize(8), New AlignHorizontal("center"))
            ' Every body row follows one pattern: a shaded left-aligned label, a centred unit
            ' string with <sup> markup for exponents, and a centred value. Row n reads D.Value(n,
            ' 1). For example, the fourth row, energy reference area in m², shows D.Value(4, 1).
            ' Column 2 of D is not read.
            b.addTCell(New Contents.Paragraph("<b>Objem budovy s upravovaným vnitřním prostředím</b>", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            b.addTCell(New Paragraph("m<sup>3</sup>"))
            b.addTCell(New Paragraph(D.Value(1, 1)))
            b.addTRow(New TextSize(8), New AlignHorizontal("center"))
            b.addTCell(New Contents.Paragraph("<b>Celková plocha hodnocené obálky budovy</b>", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            b.addTCell(New Paragraph("m<sup>2</sup>"))
            b.addTCell(New Paragraph(D.Value(2, 1)))
            b.addTRow(New TextSize(8), New AlignHorizontal("center"))
            b.addTCell(New Contents.Paragraph("<b>Objemový faktor tvaru budovy</b>", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            b.addTCell(New Paragraph("m<sup>2</sup>/m<sup>3</sup>"))
            b.addTCell(New Paragraph(D.Value(3, 1)))
            b.addTRow(New TextSize(8), New AlignHorizontal("center"))
            b.addTCell(New Contents.Paragraph("<b>Celková energeticky vztažná plocha budovy</b>", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            b.addTCell(New Paragraph("m<sup>2</sup>"))
            b.addTCell(New Paragraph(D.Value(4, 1)))
            b.addTRow(New TextSize(8), New AlignHorizontal("center"))
            b.addTCell(New Contents.Paragraph("<b>Podíl průsvitných konstrukcí v ploše svislých konstrukcí</b>", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            b.addTCell(New Paragraph("%"))
            b.addTCell(New Paragraph(D.Value(5, 1)))
            ' The header and body both use 0.3 inner and outer lines, so the header row looks like
            ' part of one continuous grid.
            b.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
            b.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))

            __Table.addTBody(b)

        End Sub

    End Class
End Namespace
