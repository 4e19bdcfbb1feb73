' Builds section f) of the protocol, on non-renewable primary energy. It has a heading paragraph
' and a four-row table for rows (10) to (13). The column widths, the row-spanning cells and the
' D.Value indices are the same as in the e) table, so D.Value(1..4, 1) fill the four figures and
' D.Value(5, 1) fills the one shared yes/no cell.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013
Public Class FPozadavekNaNeobnovitelnouPrimarniEnergii
    Inherits Block

    ''' <summary>
    ''' The heading list is cleared before it is refilled, so calling init again rebuilds this block
    ''' rather than adding to it.
    ''' </summary>
    Public Overrides Sub init(ByVal D As Dataa.Data)
        __Paragraphs.Clear()
        addParagraphs(D)
        addTable(D)
    End Sub

    Private Sub addParagraphs(ByVal D As Dataa.Data)
        __Paragraphs.Add(New Contents.Paragraph( _
                            "<b>f) požadavek na neobnovitelnou primární energii</b>", _
                            New Properties.TextSize(12), _
                            New Properties.AlignHorizontal("left")))
    End Sub

    ''' <summary>
    ''' The six widths add up to 481 (28 + 157 + 70 + 120 + 57 + 49), the same total as the other
    ''' protocol tables in this folder.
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
        tBody.addTCell(New Contents.Paragraph("(10)"), New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph("Referenční budova", _
                                              New Properties.AlignHorizontal("left")), _
                       New Properties.ColorBack("#F0F0F0"))
        ' This unit cell spans rows (10) and (11). The yes/no label and value after it span all
        ' four rows, so only this row fills columns 5 and 6.
        tBody.addTCell(New Contents.Paragraph("[MWh/rok]"), _
                       New Properties.MergeRows(2), _
                       New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph(D.Value(1, 1)))
        tBody.addTCell(New Contents.Paragraph("Splněno<br>(ano/ne)"), _
                       New Properties.MergeRows(4), _
                       New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph(D.Value(5, 1)), _
                       New Properties.MergeRows(4))

        tBody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        tBody.addTCell(New Contents.Paragraph("(11)"), _
                       New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph("Hodnocená budova", _
                                              New Properties.AlignHorizontal("left")), _
                       New Properties.ColorBack("#F0F0F0"))
        ' Column 3 is covered by the MWh/rok cell from row (10), so the value goes straight into
        ' column 4.
        tBody.moveToTColumn(4)
        tBody.addTCell(New Contents.Paragraph(D.Value(2, 1)))

        tBody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        tBody.addTCell(New Contents.Paragraph("(12)"), _
                       New Properties.ColorBack("#F0F0F0"))
        ' The label says row (12) is row (10) per square metre, but no division happens here.
        ' D.Value(3, 1) is printed as it is received, and the same holds for row (13) and
        ' D.Value(4, 1).
        tBody.addTCell(New Contents.Paragraph("Referenční budova &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;(ř.10 / m<sup>2</sup>)", _
                                              New Properties.AlignHorizontal("left")), _
                       New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph("[kWh/m<sup>2</sup>.rok]"), _
                       New Properties.MergeRows(2), _
                       New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph(D.Value(3, 1)))

        tBody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        tBody.addTCell(New Contents.Paragraph("(13)"), _
                       New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph("Hodnocená budova &nbsp;&nbsp;&nbsp;&nbsp;(ř.11 / m<sup>2</sup>)", _
                                              New Properties.AlignHorizontal("left")), _
                       New Properties.ColorBack("#F0F0F0"))
        ' Row (13) sits under the kWh/m² unit cell that spans rows (12) and (13), so it also skips
        ' to column 4.
        tBody.moveToTColumn(4)
        tBody.addTCell(New Contents.Paragraph(D.Value(4, 1)))

        ' The grid settings match the e) table: 0.3 inner lines, a 1.3 vertical line with index 3,
        ' and a 1.3 outer border.
        tBody.addTGrid("TYPE_INNER", 0.3)
        tBody.addTGrid("TYPE_VERTICAL", 1.3, 3)
        tBody.addTGrid("TYPE_OUTER", 1.3)
        __Table.addTBody(tBody)
    End Sub

End Class
End Namespace
