' Renders a table block with a four-row shaded header, and a body that gives each data record two
' rows across ten columns. init clears the block's paragraphs and calls AddTable, which replaces
' any previous table. AddTable builds the header with merged cells so that each body column sits
' under one heading and one unit, then adds eleven values per record. The header and body declare
' the same ten column widths in the same order, and these must stay identical for the columns to
' line up.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

    Public Class G_TechnickeSystemyBudovy_1b_VytapeniUvnitr
        Inherits Block


        Public Overrides Sub init(ByVal D As Dataa.Data)
            Me.__Paragraphs.Clear()
            Me.AddTable(D)

        End Sub

        Private Sub AddTable(ByVal D As Dataa.Data)
            Me.__Table = New Contents.Tables.Table()

            'Header
            Dim TH As New Contents.Tables.THeader()
            ' The widths sum to 520 (26 + 130 + 3×52 + 26 + 26 + 3×52); columns 6 and 7 are
            ' half-width and share one heading.
            TH.addTColumn(26)
            TH.addTColumn(130)
            TH.addTColumn(52)
            TH.addTColumn(52)
            TH.addTColumn(52)
            TH.addTColumn(26)
            TH.addTColumn(26)
            TH.addTColumn(52)
            TH.addTColumn(52)
            TH.addTColumn(52)

            TH.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
            ' Columns 1 and 2 span all four header rows, and the third cell spans columns 3 to 10
            ' as a gray caption over everything else.
            TH.addTCell(New Contents.Paragraph("<b>Ozn.</b>"), New Properties.AlignVertical("middle"), New Properties.MergeRows(4))
            TH.addTCell(New Contents.Paragraph("<b>Zdroj tepla</b>", New Properties.AlignHorizontal("left")), New Properties.AlignVertical("middle"), New Properties.MergeRows(4))
            TH.addTCell(New Contents.Paragraph("Soustava vytápění uvnitř budovy", New Properties.ColorFore("#808080")), New Properties.AlignVertical("middle"), New Properties.MergeColumns(8))

            TH.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"), 35)
            ' Columns 1 and 2 are already covered by the first row's merged cells, so each later
            ' header row starts by moving the cursor past them.
            TH.moveToTColumn(3)
            TH.addTCell(New Contents.Paragraph("<b>Celkový jmenovitý tepelný výkon</b>"), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))
            ' This fuel heading spans rows 2 to 4 and so gets no unit cell in the last row,
            ' whereas the other headings here cover only rows 2 and 3, apart from the last one.
            TH.addTCell(New Contents.Paragraph("<b>Palivo</b>"), New Properties.AlignVertical("middle"), New Properties.MergeRows(3))
            TH.addTCell(New Contents.Paragraph("<b>Spotřeba energie na vytápění v palivu</b>"), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))
            ' This heading covers both columns 6 and 7, which get separate units (% and COP) in
            ' the last header row.
            TH.addTCell(New Contents.Paragraph("<b>Sezónní účinnost výroby tepla</b>"), New Properties.AlignVertical("middle"), New Properties.MergeColumns(2), New Properties.MergeRows(2))
            TH.addTCell(New Contents.Paragraph("<b>Sezónní účinnost distribuce a akumulace tepla</b>"), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))
            TH.addTCell(New Contents.Paragraph("<b>Sezónní účinnost sdílení tepla</b>"), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))
            ' This is the only heading in the row that spans no extra rows, which leaves row 3 of
            ' column 10 free.
            TH.addTCell(New Contents.Paragraph("<b>Potřeba tepla na vytápění</b>"), New Properties.AlignVertical("middle"))

            TH.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
            ' Every heading in columns 3 to 9 spans this row, so column 10 is its only cell; its
            ' gray text matches the gray value each record shows at the top of column 10.
            TH.moveToTColumn(10)
            TH.addTCell(New Contents.Paragraph("% pokrytí", New Properties.ColorFore("#808080")), New Properties.AlignVertical("middle"))

            TH.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
            TH.moveToTColumn(3)
            TH.addTCell(New Contents.Paragraph("kW"))
            ' Column 4 is skipped because the fuel heading already reaches this row, and the six
            ' cells that follow fill columns 5 to 10.
            TH.moveToTColumn(5)
            TH.addTCell(New Contents.Paragraph("MWh/rok"))
            TH.addTCell(New Contents.Paragraph("%"))
            TH.addTCell(New Contents.Paragraph("COP"))
            TH.addTCell(New Contents.Paragraph("%"))
            TH.addTCell(New Contents.Paragraph("%"))
            TH.addTCell(New Contents.Paragraph("MWh/rok"))

            TH.addTGrid("TYPE_INNER", 0.3, New Properties.ColorGrid("#5B5C5C"))
            TH.addTGrid("TYPE_OUTER", 0.3, New Properties.ColorGrid("#5B5C5C"))

            Me.__Table.addTHeader(TH)

            'Body
            Dim TB As New Contents.Tables.TBody
            With TB
                .addTColumn(26)
                .addTColumn(130)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(26)
                .addTColumn(26)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)

                For i As Integer = 1 To D.Count
                    'Row
                    .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), 20)
                    ' Columns 1 to 9 each span the record's two rows, which leaves column 10 to
                    ' hold two stacked values.
                    .addTCell(New Contents.Paragraph(D.Value(i, 1), New Properties.AlignHorizontal("center")), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))
                    ' Column 2 is the only cell filled with a TextBox rather than a Paragraph.
                    .addTCell(New Contents.TextBox(D.Value(i, 2), New Properties.AlignHorizontal("left")), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))
                    .addTCell(New Contents.Paragraph(D.Value(i, 3)), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))
                    ' Long fuel text is shrunk to size 6 and aligned to the top: a 29-character
                    ' value keeps size 8 and middle alignment, while one of 30 characters or more
                    ' switches.
                    If (D.Value(i, 4).length < 30) Then
                        .addTCell(New Contents.Paragraph(D.Value(i, 4)), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))
                    Else
                        .addTCell(New Contents.Paragraph(D.Value(i, 4), New Properties.TextSize(6)), New Properties.AlignVertical("top"), New Properties.MergeRows(2))
                    End If
                    .addTCell(New Contents.Paragraph(D.Value(i, 5)), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))
                    .addTCell(New Contents.Paragraph(D.Value(i, 6)), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))
                    .addTCell(New Contents.Paragraph(D.Value(i, 7)), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))
                    .addTCell(New Contents.Paragraph(D.Value(i, 8)), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))
                    .addTCell(New Contents.Paragraph(D.Value(i, 9)), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))
                    ' Value 10 goes in gray at the top of column 10 and value 11 sits below it, so
                    ' each record reads eleven values.
                    .addTCell(New Contents.Paragraph(D.Value(i, 10), New Properties.ColorFore("#808080")))

                    .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), 20, True)
                    ' Columns 1 to 9 are covered by the merged cells of the row above, so this
                    ' row's single cell is placed in column 10.
                    .moveToTColumn(10)
                    .addTCell(New Contents.Paragraph(D.Value(i, 11)))

                Next
                ' Grid lines are set once after the loop, with the same weights as the header's.
                .addTGrid("TYPE_INNER", 0.3, New Properties.ColorGrid("#5B5C5C"))
                .addTGrid("TYPE_OUTER", 0.3, New Properties.ColorGrid("#5B5C5C"))
            End With
            Me.__Table.addTBody(TB)

        End Sub

    End Class

End Namespace
