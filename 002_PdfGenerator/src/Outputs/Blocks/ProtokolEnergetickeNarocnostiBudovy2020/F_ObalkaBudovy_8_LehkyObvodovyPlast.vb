' Builds a block of two tables: a heading row with a fixed bold title and the value in data row 1,
' column 1, and a body with one nine-cell row per data row from row 2. Each body row is drawn in
' one of two styles, depending on whether its first column is empty. init clears the paragraph
' list, then runs addHeading before addTable, and each assigns a new table to its field.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020


    Public Class F_ObalkaBudovy_8_LehkyObvodovyPlast
        Inherits Block
        Public Overrides Sub init(ByVal D As Data)
            __Paragraphs.Clear()
            'F_ObalkaBudovy_8_LehkyObvodovyPlast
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
                .addTCell(New Paragraph("<b>LEHKÝ OBVODOVÝ PLÁŠŤ</b>"), New TextPadding(3, 3, 3, 3))
                ' Only the heading reads row 1; the body starts from row 2.
                .addTCell(New Paragraph("<b>" + D.Value(1, 1) + "</b>",
                                        New AlignHorizontal("center")),
                          New TextPadding(3, 3, 3, 3))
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
                ' R+1 walks rows 2 through Count, so Count 5 gives rows 2 to 5, and Count 1 or
                ' less leaves the body empty.
                For R As Integer = 1 To D.Count() - 1
                    .addTRow(New TextSize(8), New AlignHorizontal("center"))
                    'C=1 - nazev
                    If D.Value(R + 1, 1) <> String.Empty Then
                        .addTCell(New Paragraph(D.Value(R + 1, 1)), New AlignVertical("middle"))
                        .addTCell(New TextBox(D.Value(R + 1, 2), New AlignHorizontal("left")), New AlignVertical("middle"))
                        .addTCell(New Paragraph(D.Value(R + 1, 3), New ColorFore("#808080")), New AlignVertical("middle"))
                        .addTCell(New Paragraph(D.Value(R + 1, 4), New ColorFore("#808080")), New AlignVertical("middle"))
                        .addTCell(New Paragraph(D.Value(R + 1, 5)), New AlignVertical("middle"))
                    Else
                        ' This branch still adds five cells, the same count as the other branch,
                        ' so each row keeps nine cells to match the nine columns.
                        .addTCell(New Paragraph(D.Value(R + 1, 1), New ColorFore("#808080")), New AlignVertical("middle"))
                        .addTCell(New Paragraph(D.Value(R + 1, 2), New AlignHorizontal("left"), New ColorFore("#808080")), New AlignVertical("middle"))
                        .addTCell(New Paragraph(D.Value(R + 1, 3), New ColorFore("#808080")), New AlignVertical("middle"))
                        .addTCell(New Paragraph(D.Value(R + 1, 4), New ColorFore("#808080")), New AlignVertical("middle"))
                        .addTCell(New Paragraph(D.Value(R + 1, 5), New ColorFore("#808080")), New AlignVertical("middle"))
                    End If
                    .addTCell(New Paragraph("<b>" + D.Value(R + 1, 6) + "</b>"), New AlignVertical("middle"))
                    ' Columns 8 and 10 carry the foreground colours for the bold values of columns
                    ' 7 and 9.
                    .addTCell(New Paragraph("<b>" + D.Value(R + 1, 7) + "</b>", New ColorFore(D.Value(R + 1, 8))), New AlignVertical("middle"))
                    .addTCell(New Paragraph("<b>" + D.Value(R + 1, 9) + "</b>", New ColorFore(D.Value(R + 1, 10))), New AlignVertical("middle"))
                    .addTCell(New Paragraph(D.Value(R + 1, 11)), New AlignVertical("middle"))
                Next
                .addTGrid("TYPE_INNER", 0.3F, New ColorGrid("#5B5C5C"))
                .addTGrid("TYPE_OUTER", 0.3F, New ColorGrid("#5B5C5C"))
            End With
            __Table.addTBody(c)
        End Sub


    End Class

End Namespace
