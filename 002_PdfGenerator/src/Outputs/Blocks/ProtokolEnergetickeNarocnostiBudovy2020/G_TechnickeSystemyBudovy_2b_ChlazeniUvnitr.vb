' Builds a report block holding one table of cooling systems inside the building, with a four-row
' grey header and two body rows per record. init clears the inherited paragraphs and passes the
' data to addTable. addTable fills a THeader and a TBody with the same nine column widths and
' attaches both to a fresh Table. Cells land where the order of addTRow, moveToTColumn and
' addTCell calls puts them: a cell merged over several rows holds its slot, and later rows must
' step past it.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
    Public Class G_TechnickeSystemyBudovy_2b_ChlazeniUvnitr
        Inherits Block

        ''' <summary>
        ''' Rebuilds the block from D on every call. Paragraphs are cleared and addTable assigns a
        ''' new Table to __Table, so calling init again replaces the table instead of adding a
        ''' second one.
        ''' </summary>
        Public Overrides Sub init(D As PdfGenerator.Dataa.Data)
            __Paragraphs.Clear()
            addTable(D)
        End Sub

        Private Sub addTable(D As PdfGenerator.Dataa.Data)
            __Table = New PdfGenerator.Contents.Tables.Table()
            Dim header As New PdfGenerator.Contents.Tables.THeader()
            With header
                ' The widths 26 + 130 + 7 × 52 add up to 520. The body below repeats the same
                ' widths so that its cells line up under the header.
                Call .addTColumn(26)
                Call .addTColumn(130)
                Call .addTColumn(52)
                Call .addTColumn(52)
                Call .addTColumn(52)
                Call .addTColumn(52)
                Call .addTColumn(52)
                Call .addTColumn(52)
                Call .addTColumn(52)
                Call .addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("center"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
                ' The identifier and source-name cells span all four header rows, so every later
                ' header row starts at column 3.
                Call .addTCell(New PdfGenerator.Contents.Paragraph("<b>Ozn.</b>"), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(4))
                Call .addTCell(New PdfGenerator.Contents.Paragraph("<b>Zdroj chladu</b>", New PdfGenerator.Properties.AlignHorizontal("left")), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(4))
                Call .addTCell(New PdfGenerator.Contents.Paragraph("Soustava chlazení uvnitř budovy", New PdfGenerator.Properties.ColorFore("#808080")), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeColumns(8))
                Call .addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("center"), New PdfGenerator.Properties.ColorBack("#F0F0F0"), 35)
                ' Columns 1 and 2 are still covered by the four-row cells above, so the cursor
                ' jumps past them.
                Call .moveToTColumn(3)
                Call .addTCell(New PdfGenerator.Contents.Paragraph("<b>Celkový jmenovitý chladící výkon</b>"), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(2))
                ' Fuel spans three rows (rows 2 to 4), while its neighbours span two, so the unit
                ' row puts no cell under it.
                Call .addTCell(New PdfGenerator.Contents.Paragraph("<b>Palivo</b>"), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(3))
                Call .addTCell(New PdfGenerator.Contents.Paragraph("<b>Spotřeba energie na chlazení v palivu</b>"), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(2))
                Call .addTCell(New PdfGenerator.Contents.Paragraph("<b>Sezónní chladící faktor zdroje chladu</b>"), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(2))
                Call .addTCell(New PdfGenerator.Contents.Paragraph("<b>Sezónní účinnost distribuce a akumulace chladu</b>"), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(2))
                Call .addTCell(New PdfGenerator.Contents.Paragraph("<b>Sezónní účinnost sdílení chladu</b>"), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(2))
                ' The energy-need heading takes a single row so that its coverage label can sit
                ' under it in column 9 of row 3.
                Call .addTCell(New PdfGenerator.Contents.Paragraph("<b>Potřeba energie na chlazení</b>"), New PdfGenerator.Properties.AlignVertical("middle"))
                Call .addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("center"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
                ' Columns 3 to 8 are still filled by the two-row headings of row 2, so only column
                ' 9 gets a cell here.
                Call .moveToTColumn(9)
                Call .addTCell(New PdfGenerator.Contents.Paragraph("% pokrytí", New PdfGenerator.Properties.ColorFore("#808080")), New PdfGenerator.Properties.AlignVertical("middle"))
                Call .addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("center"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
                Call .moveToTColumn(3)
                Call .addTCell(New PdfGenerator.Contents.Paragraph("kW"))
                ' Column 4 is skipped because the fuel heading reaches into this row. Columns 5 to
                ' 9 then get MWh/rok, a dimensionless factor, two percentages and MWh/rok.
                Call .moveToTColumn(5)
                Call .addTCell(New PdfGenerator.Contents.Paragraph("MWh/rok"))
                Call .addTCell(New PdfGenerator.Contents.Paragraph("---"))
                Call .addTCell(New PdfGenerator.Contents.Paragraph("%"))
                Call .addTCell(New PdfGenerator.Contents.Paragraph("%"))
                Call .addTCell(New PdfGenerator.Contents.Paragraph("MWh/rok"))
                Call .addTGrid("TYPE_INNER", 0.3F, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
                Call .addTGrid("TYPE_OUTER", 0.3F, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
            End With
            Call __Table.addTHeader(header)
            Dim body As New PdfGenerator.Contents.Tables.TBody()
            With body
                Call .addTColumn(26)
                Call .addTColumn(130)
                Call .addTColumn(52)
                Call .addTColumn(52)
                Call .addTColumn(52)
                Call .addTColumn(52)
                Call .addTColumn(52)
                Call .addTColumn(52)
                Call .addTColumn(52)
                ' Records are read from 1 to D.Count. With a count of zero the loop is skipped and
                ' only the header is emitted.
                For i As Integer = 1 To D.Count
                    ' Each record takes two body rows. The first holds values 1 to 9, with values
                    ' 1 to 8 merged over both rows, and the second holds only value 10.
                    Call .addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("center"), 20)
                    Call .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 1), New PdfGenerator.Properties.AlignHorizontal("center")), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(2))
                    ' The source name goes into a left-aligned TextBox, while every other value
                    ' goes into a Paragraph.
                    Call .addTCell(New PdfGenerator.Contents.TextBox(D.Value(i, 2), New PdfGenerator.Properties.AlignHorizontal("left")), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(2))
                    Call .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 3)), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(2))
                    ' Long fuel text is shrunk. A value under 30 characters keeps the row's size 8
                    ' and is centred vertically. A value of 30 or more characters, such as a
                    ' 35-character name, drops to size 6 and is top-aligned.
                    If D.Value(i, 4).length < 30 Then
                        Call .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 4)), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(2))
                    Else
                        Call .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 4), New PdfGenerator.Properties.TextSize(6)), New PdfGenerator.Properties.AlignVertical("top"), New PdfGenerator.Properties.MergeRows(2))
                    End If
                    Call .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 5)), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(2))
                    Call .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 6)), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(2))
                    Call .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 7)), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(2))
                    Call .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 8)), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(2))
                    ' Value 9 is not merged, which leaves the slot below it free for value 10.
                    Call .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 9), New PdfGenerator.Properties.ColorFore("#808080")))
                    ' This is the record's second row. Columns 1 to 8 are taken by the merged
                    ' cells, so the cursor moves straight to column 9.
                    Call .addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("center"), 20, True)
                    Call .moveToTColumn(9)
                    Call .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 10)))
                Next
                Call .addTGrid("TYPE_INNER", 0.3F, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
                Call .addTGrid("TYPE_OUTER", 0.3F, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
            End With
            Call __Table.addTBody(body)
        End Sub
    End Class
End Namespace
