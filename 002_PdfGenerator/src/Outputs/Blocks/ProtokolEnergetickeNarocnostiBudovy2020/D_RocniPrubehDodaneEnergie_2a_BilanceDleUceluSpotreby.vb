' Builds a PDF block with a shaded one-cell heading and a 13-column table of delivered energy: a
' label column, then one column per month from January to December. init clears __Paragraphs, then
' fills __Heading through addHeading and __Table through addTable, so each call replaces whatever
' the block held before. The table header has two rows. A blank corner cell spans both rows, a
' title spans the twelve month columns, and the month names sit below the title. The body adds one
' row per record in D, emphasising the first record and greying the rest.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
Public Class D_RocniPrubehDodaneEnergie_2a_BilanceDleUceluSpotreby
    Inherits Block
    ''' <summary>
    ''' The heading and table are rebuilt from new objects on each call, so calling init again with
    ''' different data leaves no rows from the previous run.
    ''' </summary>
    Public Overrides Sub init(ByVal D As PdfGenerator.Dataa.Data)
        __Paragraphs.Clear()

        addHeading()

        addTable(D)
    End Sub
    Private Sub addHeading()
        ' The single 520-wide column matches the table's total width below (98 + eleven 35-wide
        ' columns + one 37-wide column = 520), so the heading frame lines up with the table.
        __Heading = New Contents.Tables.Table
        Dim h As New Contents.Tables.THeader

        h.addTColumn(520)

        h.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.ColorBack("#F0F0F0"))

        h.addTCell(New Contents.Paragraph("<b>BILANCE DLE ÚČELŮ SPOTŘEBY</b>"), New Properties.TextPadding(3, 3, 3, 3))

        h.addTGrid("TYPE_OUTER", 1.3F, New Properties.ColorGrid("#5B5C5C"))

        __Heading.addTHeader(h)
    End Sub
    Private Sub addTable(ByVal D As PdfGenerator.Dataa.Data)
        __Table = New Contents.Tables.Table
        Dim h As New Contents.Tables.THeader

        ' The body repeats this exact width list. Changing a width here without changing it there,
        ' or the reverse, would misalign header and body columns.
        h.addTColumn(98)
        h.addTColumn(35)
        h.addTColumn(35)
        h.addTColumn(35)
        h.addTColumn(35)
        h.addTColumn(35)
        h.addTColumn(35)
        h.addTColumn(37)
        h.addTColumn(35)
        h.addTColumn(35)
        h.addTColumn(35)
        h.addTColumn(35)
        h.addTColumn(35)

        h.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))

        ' This blank corner cell covers column 1 in both header rows. The second header row
        ' therefore has no cell of its own in column 1.
        h.addTCell(New Contents.Paragraph(""), New Properties.MergeRows(2))

        ' Twelve merged columns cover columns 2–13, which is every month column, so the title sits
        ' over the months only.
        h.addTCell(New Contents.Paragraph("<b>Dodaná energie v MWh/rok</b>"), New Properties.MergeColumns(12))

        h.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))

        ' Column 1 is already taken by the corner cell merged down from the row above. Starting at
        ' column 2 puts "Leden" under the first month column, not under the label column.
        h.moveToTColumn(2)

        h.addTCell(New Contents.Paragraph("<b>Leden</b>"))
        h.addTCell(New Contents.Paragraph("<b>Únor</b>"))
        h.addTCell(New Contents.Paragraph("<b>Březen</b>"))
        h.addTCell(New Contents.Paragraph("<b>Duben</b>"))
        h.addTCell(New Contents.Paragraph("<b>Květen</b>"))
        h.addTCell(New Contents.Paragraph("<b>Červen</b>"))
        h.addTCell(New Contents.Paragraph("<b>Červenec</b>"))
        h.addTCell(New Contents.Paragraph("<b>Srpen</b>"))
        h.addTCell(New Contents.Paragraph("<b>Září</b>"))
        h.addTCell(New Contents.Paragraph("<b>Říjen</b>"))
        h.addTCell(New Contents.Paragraph("<b>Listopad</b>"))
        h.addTCell(New Contents.Paragraph("<b>Prosinec</b>"))

        ' Header and body both use thin 0.3 lines, unlike the 1.3 outer frame around the heading.
        h.addTGrid("TYPE_INNER", 0.3F, New Properties.ColorGrid("#5B5C5C"))
        h.addTGrid("TYPE_OUTER", 0.3F, New Properties.ColorGrid("#5B5C5C"))

        __Table.addTHeader(h)

        Dim b As New Contents.Tables.TBody
        With b

            .addTColumn(98)
            .addTColumn(35)
            .addTColumn(35)
            .addTColumn(35)
            .addTColumn(35)
            .addTColumn(35)
            .addTColumn(35)
            .addTColumn(37)
            .addTColumn(35)
            .addTColumn(35)
            .addTColumn(35)
            .addTColumn(35)
            .addTColumn(35)

            ' Rows of D are read from 1 through D.Count, and columns from 1 through 13, so every
            ' record must supply 13 values. When D.Count is 0, the body gets its grid but no rows.
            For x As Integer = 1 To D.Count

                .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"))

                ' Only the first record is emphasised, with every cell bold in the default colour.
                ' Later records keep only the label bold and draw all cells in grey #808080. For
                ' example, a D with 3 records gives one bold row followed by two grey rows.
                If x = 1 Then

                    ' The label is left-aligned, overriding the centred alignment set on the row.
                    ' The twelve value cells inherit the centring.
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(x, 1) + "</b>", New Properties.AlignHorizontal("left")))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(x, 2) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(x, 3) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(x, 4) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(x, 5) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(x, 6) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(x, 7) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(x, 8) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(x, 9) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(x, 10) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(x, 11) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(x, 12) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(x, 13) + "</b>"))

                Else

                    ' Grey colour is set on each paragraph separately, because the row itself
                    ' carries no foreground colour.
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(x, 1) + "</b>", New Properties.AlignHorizontal("left"), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(x, 2), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(x, 3), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(x, 4), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(x, 5), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(x, 6), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(x, 7), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(x, 8), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(x, 9), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(x, 10), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(x, 11), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(x, 12), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(x, 13), New Properties.ColorFore("#808080")))

                End If

            Next

            ' These grid calls come after the loop and apply to the body as a whole.
            .addTGrid("TYPE_INNER", 0.3F, New Properties.ColorGrid("#5B5C5C"))
            .addTGrid("TYPE_OUTER", 0.3F, New Properties.ColorGrid("#5B5C5C"))

        End With

        __Table.addTBody(b)
    End Sub
End Class
End Namespace
