' Builds the block for cooling supplied from outside the building, as one table with a four-row
' grey header and one body row per record. init clears the inherited paragraphs and calls
' addTable, which fills a THeader and a TBody with matching eight-column widths and attaches both
' to a fresh Table. The header nests its headings: a title over columns 3 to 8, two group headings
' under it, then the quantities and their units. The order of addTRow, moveToTColumn and addTCell
' calls therefore decides where each cell lands.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
    Public Class G_TechnickeSystemyBudovy_2c_ChlazeniMimo
        Inherits Block

        ''' <summary>
        ''' Rebuilds from D on every call, so __Table is replaced rather than extended.
        ''' </summary>
        Public Overrides Sub init(D As PdfGenerator.Dataa.Data)
            __Paragraphs.Clear()
            addTable(D)
        End Sub

        Private Sub addTable(D As PdfGenerator.Dataa.Data)
            __Table = New PdfGenerator.Contents.Tables.Table()
            Dim header As New PdfGenerator.Contents.Tables.THeader()
            With header
                ' 26 + 130 + 4 × 52 + 2 × 78 add up to 520. The two 78-wide columns are the
                ' external-distribution pair, and the body repeats these widths so its cells align
                ' with the header.
                Call .addTColumn(26)
                Call .addTColumn(130)
                Call .addTColumn(52)
                Call .addTColumn(52)
                Call .addTColumn(52)
                Call .addTColumn(52)
                Call .addTColumn(78)
                Call .addTColumn(78)
                Call .addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("center"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
                ' Both leading cells span the four header rows, which is why each later row moves
                ' to column 3 first.
                Call .addTCell(New PdfGenerator.Contents.Paragraph("<b>Ozn.</b>"), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(4))
                Call .addTCell(New PdfGenerator.Contents.Paragraph("<b>Zdroj chladu</b>", New PdfGenerator.Properties.AlignHorizontal("left")), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(4))
                ' The title spans all six data columns, 3 to 8.
                Call .addTCell(New PdfGenerator.Contents.Paragraph("Soustava chlazení mimo budovu - bilance dodávky pro hodnocenou budovu", New PdfGenerator.Properties.ColorFore("#808080")), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeColumns(6))
                Call .addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("center"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
                Call .moveToTColumn(3)
                ' Columns 3 to 6 are grouped under the source outside the building, and columns 7
                ' and 8 under external distribution.
                Call .addTCell(New PdfGenerator.Contents.Paragraph("<b>Zdroj chladu mimo budovu</b>"), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeColumns(4))
                Call .addTCell(New PdfGenerator.Contents.Paragraph("<b>Vnější rozvody</b>"), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeColumns(2))
                Call .addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("center"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
                Call .moveToTColumn(3)
                Call .addTCell(New PdfGenerator.Contents.Paragraph("<b>Celkový jmenovitý chladící výkon</b>"), New PdfGenerator.Properties.AlignVertical("middle"))
                ' Fuel is the only quantity heading that reaches into the unit row, spanning rows
                ' 3 and 4.
                Call .addTCell(New PdfGenerator.Contents.Paragraph("<b>Palivo</b>"), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(2))
                Call .addTCell(New PdfGenerator.Contents.Paragraph("<b>Spotřeba energie na chlazení v palivu</b>"), New PdfGenerator.Properties.AlignVertical("middle"))
                Call .addTCell(New PdfGenerator.Contents.Paragraph("<b>Sezónní chladící faktor zdroje chladu</b>"), New PdfGenerator.Properties.AlignVertical("middle"))
                Call .addTCell(New PdfGenerator.Contents.Paragraph("<b>Sezónní účinnost distribuce a akumulace chladu</b>"), New PdfGenerator.Properties.AlignVertical("middle"))
                Call .addTCell(New PdfGenerator.Contents.Paragraph("<b>Ztráty ve vnějších rozvodech</b>"), New PdfGenerator.Properties.AlignVertical("middle"))
                Call .addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("center"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
                Call .moveToTColumn(3)
                Call .addTCell(New PdfGenerator.Contents.Paragraph("kW"))
                ' Column 4 is skipped because the fuel heading covers it. Units follow for columns
                ' 5 to 8.
                Call .moveToTColumn(5)
                Call .addTCell(New PdfGenerator.Contents.Paragraph("MWh/rok"))
                Call .addTCell(New PdfGenerator.Contents.Paragraph("---"))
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
                Call .addTColumn(78)
                Call .addTColumn(78)
                ' Records are read from 1 to D.Count, and a count of zero adds no body rows. Each
                ' record becomes one unmerged row whose values 1 to 8 fill columns 1 to 8 in
                ' order.
                For i As Integer = 1 To D.Count
                    Call .addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("center"))
                    Call .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 1), New PdfGenerator.Properties.AlignHorizontal("center")), New PdfGenerator.Properties.AlignVertical("middle"))
                    ' The source name is a left-aligned TextBox, while the other values are
                    ' Paragraphs.
                    Call .addTCell(New PdfGenerator.Contents.TextBox(D.Value(i, 2), New PdfGenerator.Properties.AlignHorizontal("left")), New PdfGenerator.Properties.AlignVertical("middle"))
                    Call .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 3)), New PdfGenerator.Properties.AlignVertical("middle"))
                    ' Fuel uses the same length rule as the inside-cooling table. Under 30
                    ' characters it keeps size 8 and middle alignment. At 30 or more it switches
                    ' to size 6 at the top, but here the cell covers only one row.
                    If D.Value(i, 4).length < 30 Then
                        Call .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 4)), New PdfGenerator.Properties.AlignVertical("middle"))
                    Else
                        Call .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 4), New PdfGenerator.Properties.TextSize(6)), New PdfGenerator.Properties.AlignVertical("top"))
                    End If
                    Call .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 5)), New PdfGenerator.Properties.AlignVertical("middle"))
                    Call .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 6)), New PdfGenerator.Properties.AlignVertical("middle"))
                    Call .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 7)), New PdfGenerator.Properties.AlignVertical("middle"))
                    Call .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 8)), New PdfGenerator.Properties.AlignVertical("middle"))
                Next
                ' The body gets the same thin grey inner and outer lines as the header, so both
                ' parts look like one grid.
                Call .addTGrid("TYPE_INNER", 0.3F, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
                Call .addTGrid("TYPE_OUTER", 0.3F, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
            End With
            Call __Table.addTBody(body)
        End Sub
    End Class
End Namespace
