' Produces a block whose heading table shows a fixed bold title, the value from data row 1, column
' 1, and a blank filler cell. Its body table lists every later data row as nine cells. init clears
' the paragraph list and builds the heading, then the body; both methods create a fresh Table for
' their field, so a repeated init replaces earlier output.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020


    Public Class F_ObalkaBudovy_4_KonstrukceKZemine
        Inherits Block
        Public Overrides Sub init(ByVal D As Data)
            __Paragraphs.Clear()
            'F_ObalkaBudovy_4_KonstrukceKZemine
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
                .addTCell(New Paragraph("<b>KONSTRUKCE K ZEMINĚ</b>"), New TextPadding(3, 3, 3, 3))
                .addTCell(New Paragraph("<b>" + D.Value(1, 1) + "</b>",
                                        New AlignHorizontal("center")),
                          New TextPadding(3, 3, 3, 3))
                ' This filler cell makes 260+52+208 = 520, equal to the body width of 26+130+7×52.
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
                ' Data row 1 belongs to the heading, so the body reads rows R+1 = 2 up to Count;
                ' Count 3 gives two rows.
                For R As Integer = 1 To D.Count() - 1
                    .addTRow(New TextSize(8), New AlignHorizontal("center"))
                    'C=1 - nazev
                    .addTCell(New Paragraph(D.Value(R + 1, 1)), New AlignVertical("middle"))
                    .addTCell(New TextBox(D.Value(R + 1, 2), New AlignHorizontal("left")), New AlignVertical("middle"))
                    ' Columns 3 and 4 are always printed in grey (#808080), while cells 7 and 8
                    ' get their colours from the data.
                    .addTCell(New Paragraph(D.Value(R + 1, 3), New ColorFore("#808080")), New AlignVertical("middle"))
                    .addTCell(New Paragraph(D.Value(R + 1, 4), New ColorFore("#808080")), New AlignVertical("middle"))
                    .addTCell(New Paragraph(D.Value(R + 1, 5)), New AlignVertical("middle"))
                    .addTCell(New Paragraph("<b>" + D.Value(R + 1, 6) + "</b>"), New AlignVertical("middle"))
                    ' The value in column 7 is coloured by column 8's entry and, on the next line,
                    ' column 9 by column 10, so eleven data columns map to nine cells.
                    .addTCell(New Paragraph("<b>" + D.Value(R + 1, 7) + "</b>", New ColorFore(D.Value(R + 1, 8))), New AlignVertical("middle"))
                    .addTCell(New Paragraph("<b>" + D.Value(R + 1, 9) + "</b>", New ColorFore(D.Value(R + 1, 10))), New AlignVertical("middle"))
                    .addTCell(New Paragraph(D.Value(R + 1, 11)), New AlignVertical("middle"))
                Next
                ' Both body grids are 0.3, so the body's outer border is lighter than the
                ' heading's 1.3.
                .addTGrid("TYPE_INNER", 0.3F, New ColorGrid("#5B5C5C"))
                .addTGrid("TYPE_OUTER", 0.3F, New ColorGrid("#5B5C5C"))
            End With
            __Table.addTBody(c)
        End Sub

    End Class
End Namespace
