' Renders a table block with a four-row shaded header, and a body that gives each data record a
' single row of nine values. init clears the block's paragraphs and calls AddTable, which replaces
' any previous table. AddTable builds the header with merged cells so each body column ends under
' one unit cell, then appends one row per record. The header and body declare the same nine column
' widths in the same order, and these must stay in step for the columns to line up.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

    Public Class G_TechnickeSystemyBudovy_1c_VytapeniMimo
        Inherits Block


        Public Overrides Sub init(ByVal D As Dataa.Data)
            Me.__Paragraphs.Clear()
            Me.AddTable(D)

        End Sub

        Private Sub AddTable(ByVal D As Dataa.Data)
            Me.__Table = New Contents.Tables.Table()

            'Header
            Dim TH As New Contents.Tables.THeader()
            ' The widths sum to 520 (26 + 130 + seven times 52), the same total width as the other
            ' tables in this document.
            TH.addTColumn(26)
            TH.addTColumn(130)
            TH.addTColumn(52)
            TH.addTColumn(52)
            TH.addTColumn(52)
            TH.addTColumn(52)
            TH.addTColumn(52)
            TH.addTColumn(52)
            TH.addTColumn(52)

            TH.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
            ' Columns 1 and 2 span all four header rows, and the gray caption spans columns 3 to
            ' 9.
            TH.addTCell(New Contents.Paragraph("<b>Ozn.</b>"), New Properties.AlignVertical("middle"), New Properties.MergeRows(4))
            TH.addTCell(New Contents.Paragraph("<b>Zdroj tepla</b>", New Properties.AlignHorizontal("left")), New Properties.AlignVertical("middle"), New Properties.MergeRows(4))
            TH.addTCell(New Contents.Paragraph("Soustava vytápění mimo budovu - bilance dodávky pro hodnocenou budovu", New Properties.ColorFore("#808080")), New Properties.AlignVertical("middle"), New Properties.MergeColumns(7))

            TH.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
            ' Columns 1 and 2 are already covered by the merged cells above, so every later header
            ' row starts at column 3.
            TH.moveToTColumn(3)
            ' The second row splits columns 3 to 9 into two groups: five columns (3 to 7) under
            ' one heading and two (8 and 9) under the next.
            TH.addTCell(New Contents.Paragraph("<b>Zdroj tepla mimo budovu</b>"), New Properties.AlignVertical("middle"), New Properties.MergeColumns(5))
            TH.addTCell(New Contents.Paragraph("<b>Vnější rozvody</b>"), New Properties.AlignVertical("middle"), New Properties.MergeColumns(2))

            TH.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
            TH.moveToTColumn(3)
            TH.addTCell(New Contents.Paragraph("<b>Celkový jmenovitý tepelný výkon</b>"), New Properties.AlignVertical("middle"))
            ' The fuel heading spans rows 3 and 4, so column 4 gets no unit cell in the last row.
            TH.addTCell(New Contents.Paragraph("<b>Palivo</b>"), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))
            TH.addTCell(New Contents.Paragraph("<b>Spotřeba energie na vytápění v palivu</b>"), New Properties.AlignVertical("middle"))
            ' This heading covers columns 6 and 7, which get separate units (% and COP) below it.
            TH.addTCell(New Contents.Paragraph("<b>Sezónní účinnost výroby tepla</b>"), New Properties.AlignVertical("middle"), New Properties.MergeColumns(2))
            TH.addTCell(New Contents.Paragraph("<b>Sezónní účinnost distribuce a akumulace tepla</b>"), New Properties.AlignVertical("middle"))
            TH.addTCell(New Contents.Paragraph("<b>Ztráty ve vnějších rozvodech</b>"), New Properties.AlignVertical("middle"))

            TH.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
            TH.moveToTColumn(3)
            TH.addTCell(New Contents.Paragraph("kW"))
            ' Skipping column 4 lets the five unit cells fill columns 5 to 9 in order.
            TH.moveToTColumn(5)
            TH.addTCell(New Contents.Paragraph("MWh/rok"))
            TH.addTCell(New Contents.Paragraph("%"))
            TH.addTCell(New Contents.Paragraph("COP"))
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
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)

                ' Each record is one row with no merged cells and uses values 1 to 9; when D.Count
                ' is 0 the body holds only its grid settings.
                For i As Integer = 1 To D.Count
                    'Row
                    .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"))
                    .addTCell(New Contents.Paragraph(D.Value(i, 1), New Properties.AlignHorizontal("center")), New Properties.AlignVertical("middle"))
                    ' Column 2 is the only cell that uses a TextBox instead of a Paragraph.
                    .addTCell(New Contents.TextBox(D.Value(i, 2), New Properties.AlignHorizontal("left")), New Properties.AlignVertical("middle"))
                    .addTCell(New Contents.Paragraph(D.Value(i, 3)), New Properties.AlignVertical("middle"))
                    ' Fuel text of 30 characters or more drops to size 6 with top alignment, while
                    ' a 29-character value keeps size 8 and stays vertically centred.
                    If (D.Value(i, 4).length < 30) Then
                        .addTCell(New Contents.Paragraph(D.Value(i, 4)), New Properties.AlignVertical("middle"))
                    Else
                        .addTCell(New Contents.Paragraph(D.Value(i, 4), New Properties.TextSize(6)), New Properties.AlignVertical("top"))
                    End If
                    .addTCell(New Contents.Paragraph(D.Value(i, 5)), New Properties.AlignVertical("middle"))
                    .addTCell(New Contents.Paragraph(D.Value(i, 6)), New Properties.AlignVertical("middle"))
                    .addTCell(New Contents.Paragraph(D.Value(i, 7)), New Properties.AlignVertical("middle"))
                    .addTCell(New Contents.Paragraph(D.Value(i, 8)), New Properties.AlignVertical("middle"))
                    .addTCell(New Contents.Paragraph(D.Value(i, 9)), New Properties.AlignVertical("middle"))

                Next
                ' Grid lines are added after all rows, with the same weights as the header's.
                .addTGrid("TYPE_INNER", 0.3, New Properties.ColorGrid("#5B5C5C"))
                .addTGrid("TYPE_OUTER", 0.3, New Properties.ColorGrid("#5B5C5C"))
            End With
            Me.__Table.addTBody(TB)

        End Sub

    End Class

End Namespace
