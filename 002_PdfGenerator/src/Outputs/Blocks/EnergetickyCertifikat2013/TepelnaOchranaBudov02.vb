' Produces the thermal protection section: a grey header bar over two table bodies. The first body
' holds five rows of method and building geometry from data rows 1 to 5. The second holds one
' climate row from data row 6, columns 1 and 2. Every section is 481 wide, the same width as the
' Heading banner.
Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
Public Class TepelnaOchranaBudov02 : Inherits Block

    Public Overrides Sub init(D As Dataa.Data)
        __Paragraphs.Clear()

        addTable(D)
    End Sub

    Private Sub addTable(D As Dataa.Data)
        '1x1--------------------------
        __Table = New Contents.Tables.Table 'Tabulka
        Dim THeader = New Contents.Tables.THeader
        THeader.addTColumn(481)

        THeader.addTRow(New Properties.TextSize(11), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#B7BBBD"), "NARROW")
        THeader.addTCell(
            New Contents.Paragraph(
                "<b>Tepelná ochrana budov</b>",
                New Properties.ColorFore("#000000")
            )
        )

        THeader.addTGrid("TYPE_OUTER", 0.3)
        __Table.addTHeader(THeader)

        '3x3--------------------------
        Dim TBody = New Contents.Tables.TBody
        With TBody
            .addTColumn(122)
            .addTColumn(82)
            .addTColumn(277)

            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
            .addTCell(New Contents.Paragraph("Spôsob hodnotenia:"))
            ' The value cell spans the last two columns (82 + 277) through MergeColumns(2), so
            ' this row fills its three column positions with only two cells.
            .addTCell(New Contents.TextBox(D.Value(1, 1), 10), New Properties.MergeColumns(2))

            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
            .addTCell(New Contents.Paragraph("Obostavaný objem <i>V</i><sub>b</sub> ="))
            .addTCell(New Contents.Paragraph(D.Value(2, 1)))
            .addTCell(New Contents.Paragraph("m<sup>3</sup>"))

            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
            .addTCell(New Contents.Paragraph("Celková podlahová plocha <i>A</i><sub>b</sub> ="))
            .addTCell(New Contents.Paragraph(D.Value(3, 1)))
            .addTCell(New Contents.Paragraph("m<sup>2</sup>"))

            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
            .addTCell(New Contents.Paragraph("Faktor tvaru <i>f</i> ="))
            .addTCell(New Contents.Paragraph(D.Value(4, 1)))
            .addTCell(New Contents.Paragraph("1/m"))

            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
            .addTCell(New Contents.Paragraph("Konštrukčná výška podlažia <i>h</i><sub>k</sub> ="))
            .addTCell(New Contents.TextBox(D.Value(5, 1), 10))
            .addTCell(New Contents.Paragraph("m"))

            ' Grid positions count boundaries. In this three-column body, vertical lines at 0 and
            ' 3 draw the left and right edges, and the horizontal line at 0 draws the top edge.
            .addTGrid("TYPE_HORIZONTAL", 0.3, 0)
            .addTGrid("TYPE_VERTICAL", 0.3, 0)
            .addTGrid("TYPE_VERTICAL", 0.3, 3)
        End With
        __Table.addTBody(TBody)

        '2x3--------------------------
        TBody = New Contents.Tables.TBody
        With TBody
            .addTColumn(122)
            .addTColumn(150)
            .addTColumn(84)
            .addTColumn(63)
            .addTColumn(62)

            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
            .addTCell(New Contents.Paragraph("Klimatické podmienky:"))
            .addTCell(New Contents.TextBox(D.Value(6, 1), 10))
            .addTCell(New Contents.Paragraph("počet dennostupňov:", New Properties.AlignHorizontal("right")))
            .addTCell(New Contents.TextBox(D.Value(6, 2), 10))
            .addTCell(New Contents.Paragraph("K.deň"))

            ' With a single row, horizontal boundary 1 is the bottom edge, and verticals at 0 and
            ' 5 frame the sides, closing the outline begun by the body above.
            .addTGrid("TYPE_HORIZONTAL", 0.3, 1)
            .addTGrid("TYPE_VERTICAL", 0.3, 0)
            .addTGrid("TYPE_VERTICAL", 0.3, 5)
        End With
        __Table.addTBody(TBody)
    End Sub

End Class
End Namespace
