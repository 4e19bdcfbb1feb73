' Renders the building / construction site block as two tables: a one-cell shaded heading and a
' body grid of label/value pairs. init clears the inherited paragraph list, then fills __Heading
' and then __Table, and neither builder reads the other's output. The body takes ten strings from
' D through D.Value(row, column), with rows 1 to 5 and columns 1 and 2. Each string is shown in a
' TextBox beside a bold Czech label.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Images
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Outputs.Blocks
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
    Public Class A_IdentifikacniUdaje_1_UdajeOBudove
        Inherits Block

        ''' <summary>
        ''' Each call assigns new heading and table objects, so earlier ones are replaced rather
        ''' than extended.
        ''' </summary>
        Public Overrides Sub init(ByVal D As Data)
            __Paragraphs.Clear()
            addHeading()
            addTable(D)
        End Sub

        Private Sub addHeading()
            __Heading = New Tables.Table
            Dim h As New Tables.THeader
            ' 520 equals the body's four columns, 104 + 156 + 104 + 156 = 520, so the heading and
            ' the table have the same width.
            h.addTColumn(520)
            h.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            h.addTCell(New Contents.Paragraph("<b>ÚDAJE O BUDOVĚ / MÍSTĚ STAVBY</b>"), New TextPadding(3, 3, 3, 3))
            h.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            __Heading.addTHeader(h)
        End Sub

        Private Sub addTable(ByVal D As Data)
            __Table = New Tables.Table
            Dim b As New Tables.TBody
            ' Columns alternate label and value: a shaded 104-wide label cell, then a 156-wide
            ' value cell, twice per row.
            b.addTColumn(104)
            b.addTColumn(156)
            b.addTColumn(104)
            b.addTColumn(156)
            b.addTRow(New TextSize(8), New AlignHorizontal("left"))
            b.addTCell(New Contents.Paragraph("<b>Obec:</b>"), New ColorBack("#F0F0F0"))
            ' Row n of the table reads D.Value(n, 1) for its left pair and D.Value(n, 2) for its
            ' right pair. For example, the third row shows D.Value(3, 1) and D.Value(3, 2).
            b.addTCell(New Contents.TextBox(D.Value(1, 1), New TextSize(8)))
            b.addTCell(New Contents.Paragraph("<b>Část obce:</b>"), New ColorBack("#F0F0F0"))
            b.addTCell(New Contents.TextBox(D.Value(1, 2), New TextSize(8)))
            b.addTRow(New TextSize(8), New AlignHorizontal("left"))
            b.addTCell(New Contents.Paragraph("<b>Ulice:</b>"), New ColorBack("#F0F0F0"))
            b.addTCell(New Contents.TextBox(D.Value(2, 1), New TextSize(8)))
            b.addTCell(New Contents.Paragraph("<b>Č.p / č. or. (č.ev.):</b>"), New ColorBack("#F0F0F0"))
            b.addTCell(New Contents.TextBox(D.Value(2, 2), New TextSize(8)))
            b.addTRow(New TextSize(8), New AlignHorizontal("left"))
            b.addTCell(New Contents.Paragraph("<b>Katastrální území:</b>"), New ColorBack("#F0F0F0"))
            b.addTCell(New Contents.TextBox(D.Value(3, 1), New TextSize(8)))
            b.addTCell(New Contents.Paragraph("<b>Převládající typ využití:</b>"), New ColorBack("#F0F0F0"))
            b.addTCell(New Contents.TextBox(D.Value(3, 2), New TextSize(8)))
            b.addTRow(New TextSize(8), New AlignHorizontal("left"))
            b.addTCell(New Contents.Paragraph("<b>Parcelní číslo pozemku:</b>"), New ColorBack("#F0F0F0"))
            b.addTCell(New Contents.TextBox(D.Value(4, 1), New TextSize(8)))
            b.addTCell(New Contents.Paragraph("<b>Památková ochrana budovy:</b>"), New ColorBack("#F0F0F0"))
            b.addTCell(New Contents.TextBox(D.Value(4, 2), New TextSize(8)))
            b.addTRow(New TextSize(8), New AlignHorizontal("left"))
            b.addTCell(New Contents.Paragraph("<b>Orientační období výstavby:</b>"), New ColorBack("#F0F0F0"))
            b.addTCell(New Contents.TextBox(D.Value(5, 1), New TextSize(8)))
            b.addTCell(New Contents.Paragraph("<b>Památková ochrana území:</b>"), New ColorBack("#F0F0F0"))
            b.addTCell(New Contents.TextBox(D.Value(5, 2), New TextSize(8)))
            ' Inner and outer lines both use the thin 0.3 weight, while the heading's outer frame
            ' uses 1.3.
            b.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
            b.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))
            __Table.addTBody(b)
        End Sub

    End Class
End Namespace
