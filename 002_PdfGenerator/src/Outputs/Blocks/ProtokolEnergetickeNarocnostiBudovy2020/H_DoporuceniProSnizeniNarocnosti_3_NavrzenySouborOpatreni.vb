' Builds the block that shows the proposed set of measures. It has a heading table with the title,
' and a five-column table comparing the evaluated building, the proposed measures and the saving
' achieved. init clears the paragraph list, then fills __Heading and __Table in that order. Data
' rows 1 to 3 hold six figures for each comparison, and rows from 4 onward hold the description up
' to the first separator row. The table has no THeader; its first four body rows act as one, with
' merged cells spanning them.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
Public Class H_DoporuceniProSnizeniNarocnosti_3_NavrzenySouborOpatreni
    Inherits Block

    Sub New()

    End Sub

    Overrides Sub init(ByVal D As Dataa.Data)

        Me.__Paragraphs.Clear()

        Me.addHeading()
        Me.addTable(D)

    End Sub

    Private Sub addHeading()

        ' Only a header row is built here, so the heading carries no explanatory body.
        __Heading = New Contents.Tables.Table
        Dim header As New Contents.Tables.THeader
        With header

            .addTColumn(520)
            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph("<b>NAVRŽENÝ SOUBOR OPATŘENÍ</b>"), New Properties.TextPadding(3, 3, 3, 3))


            .addTGrid("TYPE_OUTER", 1.3, New Properties.ColorGrid("#5B5C5C"))
            __Heading.addTHeader(header)

        End With

    End Sub

    Private Sub addTable(ByVal D As Dataa.Data)

        __Table = New Contents.Tables.Table

        '
        '   PREPARE DATA
        '

        Dim step_anotation As String = D.Value(4, 1)
        ' The description starts at row 4 and runs until the first separator row, which ends the
        ' loop, so later rows are ignored. For example, rows 4 to 7 holding X, Y, separator, Z
        ' give X + newline + Y. Without a separator, every row through D.Count is appended.
        For r As Integer = 5 To D.Count
            If D.Value(r, 1) = "#!#%#!#" Then
                Exit For
            Else
                step_anotation = step_anotation + Environment.NewLine + D.Value(r, 1)
            End If
        Next

        '
        '   PREPARE TABLE
        '

        Dim body As New Contents.Tables.TBody
        With body

            ' Five 104-point columns make 520, the heading's width. Column 1 holds labels, columns
            ' 2 to 4 the three energy figures, and column 5 the classification.
            .addTColumn(104)
            .addTColumn(104)
            .addTColumn(104)
            .addTColumn(104)
            .addTColumn(104)
            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"))
            .addTCell(New Contents.Paragraph("<b>Popis souboru opatření</b>"), New Properties.AlignVertical("middle"), New Properties.ColorBack("#F0F0F0"))
            ' MergeColumns(4) stretches the description across columns 2 to 5, so this row has
            ' only two cells.
            .addTCell(New Contents.TextBoxMultiline(step_anotation, New Properties.TextSize(7), 50), New Properties.MergeColumns(4))

            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"))
            ' This blank corner cell and the classification caption in column 5 both span three
            ' rows. That leaves the two unit rows below only the three middle columns to fill.
            .addTCell(New Contents.Paragraph(""), New Properties.AlignVertical("middle"), New Properties.MergeRows(3), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph("<b>Potřeba energie na vytápění, chlazení a přípravu teplé vody</b>"), New Properties.AlignVertical("middle"), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph("<b>Celková dodaná energie</b>"), New Properties.AlignVertical("middle"), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph("<b>Primární energie z neobnovitelných zdrojů energie</b>"), New Properties.AlignVertical("middle"), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph("<b>Klasifikační třída primární energie z neobnovitelných zdrojů energie</b>"), New Properties.AlignVertical("middle"), New Properties.MergeRows(3))

            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"))
            ' moveToTColumn(2) steps past column 1, which is still covered by the merge above.
            .moveToTColumn(2)
            .addTCell(New Contents.Paragraph("kWh/m<sup>2</sup>.rok", New Properties.ColorFore("#808080")), New Properties.AlignVertical("middle"), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph("kWh/m<sup>2</sup>.rok", New Properties.ColorFore("#808080")), New Properties.AlignVertical("middle"), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph("kWh/m<sup>2</sup>.rok", New Properties.ColorFore("#808080")), New Properties.AlignVertical("middle"), New Properties.ColorBack("#F0F0F0"))

            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"))
            .moveToTColumn(2)
            .addTCell(New Contents.Paragraph("MWh/rok"), New Properties.AlignVertical("middle"), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph("MWh/rok"), New Properties.AlignVertical("middle"), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph("MWh/rok"), New Properties.AlignVertical("middle"), New Properties.ColorBack("#F0F0F0"))

            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"))
            ' Each compared item takes two rows, with its label merged down both. The first row
            ' shows Data columns 1, 3 and 5 in grey under kWh/m2.rok. The second shows columns 2,
            ' 4 and 6 in bold under MWh/rok.
            .addTCell(New Contents.Paragraph("<b>Hodnocená budova</b>", New Properties.AlignHorizontal("left")), New Properties.AlignVertical("middle"), New Properties.MergeRows(2), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph(D.Value(1, 1), New Properties.ColorFore("#808080")), New Properties.AlignVertical("middle"))
            .addTCell(New Contents.Paragraph(D.Value(1, 3), New Properties.ColorFore("#808080")), New Properties.AlignVertical("middle"))
            .addTCell(New Contents.Paragraph(D.Value(1, 5), New Properties.ColorFore("#808080")), New Properties.AlignVertical("middle"))
            ' An empty column-5 cell merged over both rows leaves the next row with only columns 2
            ' to 4 after moveToTColumn(2).
            .addTCell(New Contents.Paragraph("", New Properties.ColorFore("#808080")), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))

            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"))
            .moveToTColumn(2)
            .addTCell(New Contents.Paragraph("<b>" + D.Value(1, 2) + "</b>"), New Properties.AlignVertical("middle"))
            .addTCell(New Contents.Paragraph("<b>" + D.Value(1, 4) + "</b>"), New Properties.AlignVertical("middle"))
            .addTCell(New Contents.Paragraph("<b>" + D.Value(1, 6) + "</b>"), New Properties.AlignVertical("middle"))

            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"))
            .addTCell(New Contents.Paragraph("<b>Soubor navržených opatření</b>", New Properties.AlignHorizontal("left")), New Properties.AlignVertical("middle"), New Properties.MergeRows(2), New Properties.ColorBack("#F0F0F0"))
            ' Data row 2 fills the proposed-measures pair in the same column order as row 1.
            .addTCell(New Contents.Paragraph(D.Value(2, 1), New Properties.ColorFore("#808080")), New Properties.AlignVertical("middle"))
            .addTCell(New Contents.Paragraph(D.Value(2, 3), New Properties.ColorFore("#808080")), New Properties.AlignVertical("middle"))
            .addTCell(New Contents.Paragraph(D.Value(2, 5), New Properties.ColorFore("#808080")), New Properties.AlignVertical("middle"))
            .addTCell(New Contents.Paragraph("", New Properties.ColorFore("#808080")), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))

            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"))
            .moveToTColumn(2)
            .addTCell(New Contents.Paragraph("<b>" + D.Value(2, 2) + "</b>"), New Properties.AlignVertical("middle"))
            .addTCell(New Contents.Paragraph("<b>" + D.Value(2, 4) + "</b>"), New Properties.AlignVertical("middle"))
            .addTCell(New Contents.Paragraph("<b>" + D.Value(2, 6) + "</b>"), New Properties.AlignVertical("middle"))

            ' Data row 3 fills the savings pair, and only these two rows pass True as the third
            ' argument of addTRow.
            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), True)
            .addTCell(New Contents.Paragraph("<b>Dosažená úspora energie</b>", New Properties.AlignHorizontal("left")), New Properties.AlignVertical("middle"), New Properties.MergeRows(2), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph(D.Value(3, 1), New Properties.ColorFore("#808080")), New Properties.AlignVertical("middle"))
            .addTCell(New Contents.Paragraph(D.Value(3, 3), New Properties.ColorFore("#808080")), New Properties.AlignVertical("middle"))
            .addTCell(New Contents.Paragraph(D.Value(3, 5), New Properties.ColorFore("#808080")), New Properties.AlignVertical("middle"))
            .addTCell(New Contents.Paragraph(""), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))

            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), True)
            .moveToTColumn(2)
            .addTCell(New Contents.Paragraph("<b>" + D.Value(3, 2) + "</b>"), New Properties.AlignVertical("middle"))
            .addTCell(New Contents.Paragraph("<b>" + D.Value(3, 4) + "</b>"), New Properties.AlignVertical("middle"))
            .addTCell(New Contents.Paragraph("<b>" + D.Value(3, 6) + "</b>"), New Properties.AlignVertical("middle"))

            .addTGrid("TYPE_INNER", 0.3, New Properties.ColorGrid("#5B5C5C"))
            .addTGrid("TYPE_OUTER", 0.3, New Properties.ColorGrid("#5B5C5C"))
            ' Heavier 1.3-point horizontal lines at positions 8 and 10 are laid over the 0.3 inner
            ' and outer grid.
            .addTGrid("TYPE_HORIZONTAL", 1.3, 8)
            .addTGrid("TYPE_HORIZONTAL", 1.3, 10)
            ' The vertical 1.3-point lines sit at positions 0 and 5, the outer boundaries of the
            ' five columns, and are limited to the listed row indexes 1 to 8.
            .addTGrid("TYPE_VERTICAL", 1.3, 0, New List(Of Integer)({1, 2, 3, 4, 5, 6, 7, 8}))
            .addTGrid("TYPE_VERTICAL", 1.3, 5, New List(Of Integer)({1, 2, 3, 4, 5, 6, 7, 8}))

        End With
        __Table.addTBody(body)

    End Sub

End Class
End Namespace
