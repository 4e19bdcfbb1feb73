' Builds a report block made of two tables: a one-column shaded heading and a ten-column body that
' gives each data record two stacked rows. init resets the block's paragraph list and then calls
' the two private builders. Each builder replaces the table it owns, so calling init again
' rebuilds the block from new data instead of appending to the old one. Each record supplies
' eighteen values read by column index, and the body's column widths add up to the heading's
' single 520-wide column.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

    Public Class C_NeobnovitelnaPrimarniEnergie_1_Energonositele
        Inherits Block

        Public Overrides Sub init(ByVal D As Dataa.Data)
            Me.__Paragraphs.Clear()
            Me.AddHeading()
            Me.AddTable(D)

        End Sub

        ''' <summary>
        ''' The heading is a separate table with one full-width column and one shaded bold row,
        ''' framed only by an outer grid line of weight 1.3 against the body's 0.3.
        ''' </summary>
        Private Sub AddHeading()
            Me.__Heading = New Contents.Tables.Table

            Dim TH As New Contents.Tables.THeader()
            TH.addTColumn(520)

            TH.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.ColorBack("#F0F0F0"))
            TH.addTCell(New Contents.Paragraph("<b>ENERGONOSITELE</b>"), New Properties.TextPadding(3, 3, 3, 3))

            TH.addTGrid("TYPE_OUTER", 1.3, New Properties.ColorGrid("#5B5C5C"))

            Me.__Heading.addTHeader(TH)
        End Sub

        Private Sub AddTable(ByVal D As Dataa.Data)
            Me.__Table = New Contents.Tables.Table()

            Dim TB As New Contents.Tables.TBody
            With TB
                ' The widths 78 + 26 + eight times 52 give 520, matching the heading column, so
                ' changing one width without the others misaligns the two tables.
                .addTColumn(78)
                .addTColumn(26)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)

                ' Records are read with 1-based indices; when D.Count is 0 no rows are added and
                ' the body holds only its grid settings.
                For i As Integer = 1 To D.Count
                    'Row
                    .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"))
                    ' The first two cells each span both rows of the record, so the label and the
                    ' column-2 value sit vertically centred beside the eight value pairs.
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(i, 1) + "</b>", New Properties.AlignHorizontal("left")), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(i, 2) + "</b>", New Properties.AlignHorizontal("center")), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))
                    ' The top row takes the odd-indexed values 3 to 17 in gray: column k (3 to 10)
                    ' shows D.Value(i, 2k - 3), e.g. column 3 shows value 3 and column 10 shows
                    ' value 17.
                    .addTCell(New Contents.Paragraph(D.Value(i, 3), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(i, 5), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(i, 7), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(i, 9), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(i, 11), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(i, 13), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(i, 15), New Properties.ColorFore("#808080")))
                    .addTCell(New Contents.Paragraph(D.Value(i, 17), New Properties.ColorFore("#808080")))

                    .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), True)
                    ' Columns 1 and 2 are covered by the merged cells above, so the cursor moves
                    ' to column 3 and the eight bold values land beneath the gray ones.
                    .moveToTColumn(3)
                    ' The bottom row takes the even-indexed values 4 to 18 in bold, so column k
                    ' shows D.Value(i, 2k - 2), directly under its gray partner.
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(i, 4) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(i, 6) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(i, 8) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(i, 10) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(i, 12) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(i, 14) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(i, 16) + "</b>"))
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(i, 18) + "</b>"))

                Next

                ' Grid lines are added once, after all rows, with inner and outer lines of equal
                ' weight.
                .addTGrid("TYPE_INNER", 0.3, New Properties.ColorGrid("#5B5C5C"))
                .addTGrid("TYPE_OUTER", 0.3, New Properties.ColorGrid("#5B5C5C"))
            End With
            Me.__Table.addTBody(TB)

        End Sub

    End Class

End Namespace
