' Builds section e) of the energy performance protocol as a bold heading and a six-column,
' four-row table comparing the reference and the assessed building. init clears the heading list
' and then fills both parts from the same Data object. The table is laid out row by row with tall
' cells that span several rows, so later rows add cells only where columns are still free. The
' cells take values from D.Value with first index 1 to 5 and second index always 1.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013
Public Class EPozadavekNaCelkovouDodanouEnergii
    Inherits Block

    ''' <summary>
    ''' Clearing __Paragraphs first keeps a repeated init from stacking a second heading. addTable
    ''' needs no such step because it assigns a new Table to __Table.
    ''' </summary>
    Public Overrides Sub init(ByVal D As Dataa.Data)
        __Paragraphs.Clear()
        addParagraphs(D)
        addTable(D)
    End Sub

    Private Sub addParagraphs(ByVal D As Dataa.Data)
        __Paragraphs.Add(New Contents.Paragraph( _
                            "<b>e) požadavek na celkovou dodanou energii</b>", _
                            New Properties.TextSize(12), _
                            New Properties.AlignHorizontal("left")))
    End Sub

    ''' <summary>
    ''' The column widths add up to 481: 28 + 157 + 70 + 120 + 57 + 49. Rows must be added top to
    ''' bottom, because the row-spanning cells of row (6) decide which columns the later rows skip.
    ''' </summary>
    Private Sub addTable(ByVal D As Dataa.Data)
        __Table = New Contents.Tables.Table
        Dim tBody As New Contents.Tables.TBody
        tBody.addTColumn(28)
        tBody.addTColumn(157)
        tBody.addTColumn(70)
        tBody.addTColumn(120)
        tBody.addTColumn(57)
        tBody.addTColumn(49)


        tBody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        tBody.addTCell(New Contents.Paragraph("(6)"), New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph("Referenční budova", _
                                              New Properties.AlignHorizontal("left")), _
                       New Properties.ColorBack("#F0F0F0"))
        ' The MWh/rok unit cell spans rows (6) and (7), and the two cells after it span all four
        ' rows. Row (6) is therefore the only row that fills columns 5 and 6.
        tBody.addTCell(New Contents.Paragraph("[MWh/rok]"), _
                       New Properties.MergeRows(2), _
                       New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph(D.Value(1, 1)))
        tBody.addTCell(New Contents.Paragraph("Splněno<br>(ano/ne)"), _
                       New Properties.MergeRows(4), _
                       New Properties.ColorBack("#F0F0F0"))
        ' D.Value(5, 1) fills the single fulfilled yes/no cell shared by all four rows, next to
        ' the four figures D.Value(1..4, 1).
        tBody.addTCell(New Contents.Paragraph(D.Value(5, 1)), _
                       New Properties.MergeRows(4))

        tBody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        tBody.addTCell(New Contents.Paragraph("(7)"), _
                       New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph("Hodnocená budova", _
                                              New Properties.AlignHorizontal("left")), _
                       New Properties.ColorBack("#F0F0F0"))
        ' Column 3 of this row is taken by the unit cell from row (6), so the cursor moves to
        ' column 4. Columns 5 and 6 are also taken, so this one value ends the row.
        tBody.moveToTColumn(4)
        tBody.addTCell(New Contents.Paragraph(D.Value(2, 1)))

        tBody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        tBody.addTCell(New Contents.Paragraph("(8)"), _
              New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph("Referenční budova", _
                                            New Properties.AlignHorizontal("left")), _
            New Properties.ColorBack("#F0F0F0"))
        ' The second unit cell spans rows (8) and (9) in the same way, which is why row (9) also
        ' jumps to column 4.
        tBody.addTCell(New Contents.Paragraph("[kWh/m<sup>2</sup>.rok]"), _
               New Properties.MergeRows(2), _
               New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph(D.Value(3, 1)))

        tBody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        tBody.addTCell(New Contents.Paragraph("(9)"), _
              New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph("Hodnocená budova", _
                                            New Properties.AlignHorizontal("left")), _
            New Properties.ColorBack("#F0F0F0"))
        tBody.moveToTColumn(4)
        tBody.addTCell(New Contents.Paragraph(D.Value(4, 1)))

        ' The grid has thin 0.3 inner lines and a thicker 1.3 outer border, plus a 1.3 vertical
        ' line with index 3.
        tBody.addTGrid("TYPE_INNER", 0.3)
        tBody.addTGrid("TYPE_VERTICAL", 1.3, 3)
        tBody.addTGrid("TYPE_OUTER", 1.3)
        __Table.addTBody(tBody)
    End Sub

End Class
End Namespace
