' Lays out a block as two tables: a shaded heading row with a fixed bold title and the value from
' data row 1, column 1, then a body with one row per data row from row 2 on. init first clears the
' paragraph list, then calls addHeading and addTable in that order, and each replaces its table
' field with a new one. Heading columns (260, 52, 208) and body columns (26, 130 and seven of 52)
' both sum to 520, so their edges align.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020


    Public Class F_ObalkaBudovy_3_PodlahyNadVenkovnimProstredim
        Inherits Block
        Public Overrides Sub init(ByVal D As Data)
            __Paragraphs.Clear()
            'F_ObalkaBudovy_3_PodlahyNadVenkovnimProstredim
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
                .addTCell(New Paragraph("<b>PODLAHY NAD VENKOVNÍM PROSTŘEDÍM</b>"), New TextPadding(3, 3, 3, 3))
                ' The first data row feeds only this cell; the body never reads row 1.
                .addTCell(New Paragraph("<b>" + D.Value(1, 1) + "</b>",
                                        New AlignHorizontal("center")),
                          New TextPadding(3, 3, 3, 3))
                .addTCell(New Paragraph(""), New TextPadding(3, 3, 3, 3))
                ' The 1.3 outer border against the 0.3 inner lines sets the heading frame apart;
                ' the body later uses 0.3 for both.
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
                ' The upper bound Count-1 with index R+1 covers rows 2 through Count; with Count 1
                ' or 0 the loop never runs and the table has columns but no rows.
                For R As Integer = 1 To D.Count() - 1
                    .addTRow(New TextSize(8), New AlignHorizontal("center"))
                    'C=1 - nazev
                    .addTCell(New Paragraph(D.Value(R + 1, 1)), New AlignVertical("middle"))
                    .addTCell(New TextBox(D.Value(R + 1, 2), New AlignHorizontal("left")), New AlignVertical("middle"))
                    .addTCell(New Paragraph(D.Value(R + 1, 3), New ColorFore("#808080")), New AlignVertical("middle"))
                    .addTCell(New Paragraph(D.Value(R + 1, 4), New ColorFore("#808080")), New AlignVertical("middle"))
                    .addTCell(New Paragraph(D.Value(R + 1, 5)), New AlignVertical("middle"))
                    .addTCell(New Paragraph("<b>" + D.Value(R + 1, 6) + "</b>"), New AlignVertical("middle"))
                    ' Cells 7 and 8 take their foreground colour from data columns 8 and 10, the
                    ' columns right after their values.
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
