' Builds a block from two tables. The heading table shows a fixed bold title beside the value in
' data row 1, column 1. The body table gets one nine-cell row for each later data row. init calls
' addHeading before addTable, and each assigns a fresh table to its field, so running init again
' rebuilds the block rather than appending to it.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020


    Public Class F_ObalkaBudovy_2_Strechy
        Inherits Block
        Public Overrides Sub init(ByVal D As Data)
            __Paragraphs.Clear()
            'F_ObalkaBudovy_2_Strechy
            addHeading(D)
            addTable(D)
        End Sub

        Private Sub addHeading(ByVal D As Data)
            __Heading = New Table
            'THeader
            Dim c As New THeader
            With c
                .addTColumn(260.0F)
                .addTColumn(52.0F)
                .addTColumn(208.0F)
                .addTRow(New TextSize(8),
                         New AlignHorizontal("left"),
                         New ColorBack("#F0F0F0"))
                .addTCell(New Paragraph("<b>STŘECHY</b>"), New TextPadding(3, 3, 3, 3))
                ' Row 1 is used only here; the body loop starts reading at row 2.
                .addTCell(New Paragraph("<b>" + D.Value(1, 1) + "</b>",
                                        New AlignHorizontal("center")),
                          New TextPadding(3, 3, 3, 3))
                ' The blank cell pads the heading to 520 units (260+52+208), the same as the
                ' body's 26+130+7×52, so both tables line up.
                .addTCell(New Paragraph(""), New TextPadding(3, 3, 3, 3))
                .addTGrid("TYPE_OUTER", 1.3F, New ColorGrid("#5B5C5C"))
                .addTGrid("TYPE_INNER", 0.3F, New ColorGrid("#5B5C5C"))
            End With
            __Heading.addTHeader(c)
        End Sub

        Private Sub addTable(ByVal D As Data)
            'Table
            __Table = New Table
            'TBody
            Dim c As New TBody
            With c
                .addTColumn(26)
                .addTColumn(130)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                ' Each pass reads row R+1, so with Count 4 the rows drawn are 2, 3 and 4; a Count
                ' of 1 or less gives no body rows.
                For R As Integer = 1 To D.Count() - 1
                    .addTRow(New TextSize(8), New AlignHorizontal("center"))
                    'C=1 - nazev
                    .addTCell(New Paragraph(D.Value(R + 1, 1)), New AlignVertical("middle"))
                    .addTCell(New TextBox(D.Value(R + 1, 2), New AlignHorizontal("left")), New AlignVertical("middle"))
                    .addTCell(New Paragraph(D.Value(R + 1, 3), New ColorFore("#808080")), New AlignVertical("middle"))
                    .addTCell(New Paragraph(D.Value(R + 1, 4), New ColorFore("#808080")), New AlignVertical("middle"))
                    .addTCell(New Paragraph(D.Value(R + 1, 5)), New AlignVertical("middle"))
                    .addTCell(New Paragraph("<b>" + D.Value(R + 1, 6) + "</b>"), New AlignVertical("middle"))
                    ' Column 8 holds the colour for the column 7 value, and column 10 holds the
                    ' colour for column 9, so eleven data columns fill nine cells.
                    .addTCell(New Paragraph("<b>" + D.Value(R + 1, 7) + "</b>", New ColorFore(D.Value(R + 1, 8))), New AlignVertical("middle"))
                    .addTCell(New Paragraph("<b>" + D.Value(R + 1, 9) + "</b>", New ColorFore(D.Value(R + 1, 10))), New AlignVertical("middle"))
                    .addTCell(New Paragraph(D.Value(R + 1, 11)), New AlignVertical("middle"))
                Next
                .addTGrid("TYPE_INNER", 0.3F, New ColorGrid("#5B5C5C"))
                ' The body's outer border matches its inner lines at 0.3, unlike the heading's 1.3
                ' outer border.
                .addTGrid("TYPE_OUTER", 0.3F, New ColorGrid("#5B5C5C"))
            End With
            __Table.addTBody(c)
        End Sub

    End Class
End Namespace
