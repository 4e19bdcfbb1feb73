' Builds two PDF form blocks from one data object: the energy carriers used in the building and,
' in a second class, the energy supplied outside the building. In each block, init clears the
' block's paragraphs and then addTable builds a new table. That table is a shaded header followed
' by TBody sections whose column widths all add up to the header's 481 points. Checkbox cells take
' their state from D.Value(row, column), and row and column follow the printed layout. Grid calls
' on each body draw heavy outer edges and thin or hidden inner lines.
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties
Imports PdfGenerator.Dataa

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013
    Public Class DruhyEnergieUzivaneVBudove
        Inherits Block

        ''' <summary>
        ''' Clears the paragraphs before building, so that an earlier init leaves none behind next
        ''' to the new table.
        ''' </summary>
        Public Overrides Sub init(ByVal D As Data)
            Paragraphs.Clear()

            addTable(D)
        End Sub

        Private Sub addTable(ByVal D As Data)
            ' A fresh table is created on every call, so sections added by an earlier build are
            ' not kept.
            __Table = New Contents.Tables.Table

            Dim H As New Contents.Tables.THeader

            ' 540 - 59 = 481 points, the width that every body below fills exactly. For example,
            ' the first body is 22 + 219 + 22 + 218 = 481.
            H.addTColumn(540 - 59)

            H.addTRow(New TextSize(12), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
            H.addTCell(New Contents.Paragraph("<b>Druhy energie (energonositele) užívané v budově</b>"), _
                       New TextPadding(3, 3, 3, 3))
            ' The header gets only a heavy 1.3 frame. The bodies draw their own edges below it.
            H.addTGrid("TYPE_OUTER", 1.3)

            Table.addTHeader(H)

            'bod 1

            Dim B As New TBody

            ' Two checkbox-and-label pairs per row: the narrow 22-point columns hold checkboxes
            ' and the wide ones hold labels.
            B.addTColumn(22)
            B.addTColumn(219)
            B.addTColumn(22)
            B.addTColumn(218)


            B.addTRow(New TextSize(11), New AlignHorizontal("center"))

            ' D.Value(1, 1) and D.Value(1, 2) feed the left and right checkboxes of the first row.
            ' Rows 2 to 5 continue the same pattern.
            B.addTCell(New Contents.CheckBox(D.Value(1, 1)))
            B.addTCell(New Contents.Paragraph("Hnědé uhlí", New AlignHorizontal("left")))

            B.addTCell(New Contents.CheckBox(D.Value(1, 2)))
            B.addTCell(New Contents.Paragraph("Černé uhlí", New AlignHorizontal("left")))

            B.addTRow(New TextSize(11), New AlignHorizontal("center"))

            B.addTCell(New Contents.CheckBox(D.Value(2, 1)))
            B.addTCell(New Contents.Paragraph("Topný olej", New AlignHorizontal("left")))

            B.addTCell(New Contents.CheckBox(D.Value(2, 2)))
            B.addTCell(New Contents.Paragraph("Propan-butan/LPG", New AlignHorizontal("left")))

            B.addTRow(New TextSize(11), New AlignHorizontal("center"))

            B.addTCell(New Contents.CheckBox(D.Value(3, 1)))
            B.addTCell(New Contents.Paragraph("Kusové dřevo, dřevní štěpka", New AlignHorizontal("left")))

            B.addTCell(New Contents.CheckBox(D.Value(3, 2)))
            B.addTCell(New Contents.Paragraph("Dřevěné peletky", New AlignHorizontal("left")))

            B.addTRow(New TextSize(11), New AlignHorizontal("center"))

            B.addTCell(New Contents.CheckBox(D.Value(4, 1)))
            B.addTCell(New Contents.Paragraph("Zemní plyn", New AlignHorizontal("left")))

            B.addTCell(New Contents.CheckBox(D.Value(4, 2)))
            B.addTCell(New Contents.Paragraph("Elektřina", New AlignHorizontal("left")))

            B.addTRow(New TextSize(11), New AlignHorizontal("center"))

            B.addTCell(New Contents.CheckBox(D.Value(5, 1)))
            ' MergeColumns(3) lets the label span columns 2 to 4 (219 + 22 + 218 = 459 points).
            ' This row therefore has two cells and no second checkbox.
            B.addTCell(New Contents.Paragraph("Soustava zásobování tepelnou energií (dálkové teplo):", New AlignHorizontal("left")), New MergeColumns(3))

            ' Thin inner lines are set first. The calls after it set individual edges, with
            ' boundary 0 as the top or left edge.
            B.addTGrid("TYPE_INNER", 0.3)

            B.addTGrid("TYPE_HORIZONTAL", 1.3, 0)

            B.addTGrid("TYPE_VERTICAL", 1.3, 0)
            ' Width 0 at boundaries 1 and 3 leaves each checkbox and its label without a dividing
            ' line. Width 1.3 at 0 and 4 draws the outer edges of the four columns.
            B.addTGrid("TYPE_VERTICAL", 0, 1)
            B.addTGrid("TYPE_VERTICAL", 0, 3)
            B.addTGrid("TYPE_VERTICAL", 1.3, 4)

            Table.addTBody(B)

            'bod 2

            B = New TBody

            B.addTColumn(22)
            B.addTColumn(65)
            B.addTColumn(22)
            B.addTColumn(91)
            B.addTColumn(22)
            B.addTColumn(93)
            B.addTColumn(22)
            B.addTColumn(144)

            B.addTRow(New TextSize(11), New AlignHorizontal("center"))

            ' The empty first cell keeps this row indented under the checkbox column of the row
            ' above.
            B.addTCell(New Contents.Paragraph(""))
            B.addTCell(New Contents.Paragraph("<i><u>podíl OZE:</u></i>", New AlignHorizontal("left")))

            ' The three bands (up to 50 %, over 50 to 80 %, over 80 %) read D.Value(6, 1), (6, 2)
            ' and (6, 3). Here the eight widths sum to 481.
            B.addTCell(New Contents.CheckBox(D.Value(6, 1)))
            B.addTCell(New Contents.Paragraph("<i>do 50 % včetně,</i>", New AlignHorizontal("left")))

            B.addTCell(New Contents.CheckBox(D.Value(6, 2)))
            B.addTCell(New Contents.Paragraph("<i>nad 50 do 80 %,</i>", New AlignHorizontal("left")))

            B.addTCell(New Contents.CheckBox(D.Value(6, 3)))
            B.addTCell(New Contents.Paragraph("<i>nad 80 %,</i>", New AlignHorizontal("left")))

            B.addTGrid("TYPE_VERTICAL", 1.3, 0)
            B.addTGrid("TYPE_VERTICAL", 1.3, 8)

            Table.addTBody(B)

            B = New TBody

            B.addTColumn(22)
            B.addTColumn(459)

            B.addTRow(New TextSize(11), New AlignHorizontal("center"))

            B.addTCell(New Contents.CheckBox(D.Value(7, 1)))
            B.addTCell(New Contents.Paragraph("Energie okolního prostředí (např. sluneční energie):", New AlignHorizontal("left")))

            ' A thin 0.3 line at boundary 0 separates the ambient energy row from the renewable
            ' share row above it.
            B.addTGrid("TYPE_HORIZONTAL", 0.3, 0)
            B.addTGrid("TYPE_VERTICAL", 1.3, 0)
            B.addTGrid("TYPE_VERTICAL", 1.3, 3)

            Table.addTBody(B)

            B = New TBody

            B.addTColumn(22)
            B.addTColumn(32)
            B.addTColumn(22)
            B.addTColumn(72)
            B.addTColumn(22)
            B.addTColumn(129)
            B.addTColumn(22)
            B.addTColumn(160)

            B.addTRow(New TextSize(11), New AlignHorizontal("center"))

            ' The purposes of the ambient energy use the same indented layout as the share row and
            ' read D.Value(8, 1) to (8, 3).
            B.addTCell(New Contents.Paragraph(""))
            B.addTCell(New Contents.Paragraph("<i><u>účel:</u></i>", New AlignHorizontal("left")))

            B.addTCell(New Contents.CheckBox(D.Value(8, 1)))
            B.addTCell(New Contents.Paragraph("<i>na vytápění,</i>", New AlignHorizontal("left")))

            B.addTCell(New Contents.CheckBox(D.Value(8, 2)))
            B.addTCell(New Contents.Paragraph("<i>pro přípravu teplé vody,</i>", New AlignHorizontal("left")))

            B.addTCell(New Contents.CheckBox(D.Value(8, 3)))
            B.addTCell(New Contents.Paragraph("<i>na výrobu elektrické energie,</i>", New AlignHorizontal("left")))

            B.addTGrid("TYPE_VERTICAL", 1.3, 0)
            B.addTGrid("TYPE_VERTICAL", 1.3, 8)

            Table.addTBody(B)


            B = New TBody

            B.addTColumn(22)
            B.addTColumn(188)
            B.addTColumn(271)

            ' Top vertical alignment keeps the checkbox and label on the first line when the text
            ' box grows over several lines.
            B.addTRow(New TextSize(11), New AlignHorizontal("center"), New AlignVertical("top"))

            B.addTCell(New Contents.CheckBox(D.Value(9, 1)))
            B.addTCell(New Contents.Paragraph("Jiná paliva nebo jiný typ zásobování:", New AlignHorizontal("left")))
            ' Free text for other fuels comes from D.Value(9, 2), beside the checkbox at
            ' D.Value(9, 1); the widths are 22 + 188 + 271 = 481.
            B.addTCell(New Contents.TextBoxMultiline(D.Value(9, 2), New TextSize(10), New AlignHorizontal("left"), 33))

            B.addTGrid("TYPE_HORIZONTAL", 0.3, 0)
            ' A heavy 1.3 line at boundary 1, the bottom of this single row, closes the table
            ' frame.
            B.addTGrid("TYPE_HORIZONTAL", 1.3, 1)

            B.addTGrid("TYPE_VERTICAL", 1.3, 0)
            B.addTGrid("TYPE_VERTICAL", 1.3, 3)


            Table.addTBody(B)

        End Sub
    End Class

    ''' <summary>
    ''' A second block with the same 481-point header holds one row of three supplied-energy
    ''' options.
    ''' </summary>
    Public Class DruhyEnergieDodavaneMimoBudovu
        Inherits Block

        Public Overrides Sub init(ByVal D As Data)
            Paragraphs.Clear()

            addTable(D)
        End Sub

        Private Sub addTable(ByVal D As Data)
            __Table = New Contents.Tables.Table

            Dim H As New Contents.Tables.THeader

            H.addTColumn(540 - 59)

            H.addTRow(New TextSize(12), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
            H.addTCell(New Contents.Paragraph("<b>Druhy energie dodávané mimo budovu</b>"), _
                       New TextPadding(3, 3, 3, 3))
            H.addTGrid("TYPE_OUTER", 1.3)

            Table.addTHeader(H)

            'bod 1

            Dim B As New TBody

            ' 22 + 139 + 22 + 138 + 22 + 138 = 481, matching the header width.
            B.addTColumn(22)
            B.addTColumn(139)
            B.addTColumn(22)
            B.addTColumn(138)
            B.addTColumn(22)
            B.addTColumn(138)

            B.addTRow(New TextSize(11), New AlignHorizontal("center"))

            B.addTCell(New Contents.CheckBox(D.Value(1, 1)))
            B.addTCell(New Contents.Paragraph("Elektřina", New AlignHorizontal("left")))

            B.addTCell(New Contents.CheckBox(D.Value(1, 2)))
            B.addTCell(New Contents.Paragraph("Teplo", New AlignHorizontal("left")))

            B.addTCell(New Contents.CheckBox(D.Value(1, 3)))
            B.addTCell(New Contents.Paragraph("Žádné", New AlignHorizontal("left")))


            B.addTGrid("TYPE_INNER", 0.3)

            ' Zero width at boundaries 1, 3 and 5 removes the line between each checkbox and its
            ' label.
            B.addTGrid("TYPE_VERTICAL", 0, 1)
            B.addTGrid("TYPE_VERTICAL", 0, 3)
            B.addTGrid("TYPE_VERTICAL", 0, 5)

            ' This is the only body of the table, so TYPE_OUTER closes the frame all around at
            ' 1.3.
            B.addTGrid("TYPE_OUTER", 1.3)

            Table.addTBody(B)


        End Sub
    End Class
End Namespace
