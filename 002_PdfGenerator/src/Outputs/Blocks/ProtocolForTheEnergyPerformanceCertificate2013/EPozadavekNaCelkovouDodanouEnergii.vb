' Builds section e) of the protocol: a heading and a headerless four-row table that compares the
' total delivered energy of the reference and assessed buildings, first in MWh/year and then per
' square metre, with one shared yes/no result. Column 1 of D rows 1 to 4 supplies the values for
' lines (6) to (9), and row 5 column 1 supplies the result. Merged cells drive the layout: each
' unit cell covers a pair of rows, and the result label and value cover all four rows, so the
' later rows add fewer cells.
Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
Public Class EPozadavekNaCelkovouDodanouEnergii

    Inherits Block

    ''' <summary>
    ''' The heading comes first, then the table; clearing the paragraphs keeps a repeated init from
    ''' stacking headings.
    ''' </summary>
    Public Overrides Sub init(ByVal D As Dataa.Data)
        '-------------------------------------------------------------------------------------------------------------------------
        __Paragraphs.Clear()
        '-------------------------------------------------------------------------------------------------------------------------
        addParagraphs(D)
        addTable(D)

    End Sub

    Private Sub addParagraphs(ByVal D As Dataa.Data)
        '-------------------------------------------------------------------------------------------------------------------------
        'e) requirement for total delivered energy
        '-------------------------------------------------------------------------------------------------------------------------
        __Paragraphs.Add(New Contents.Paragraph( _
                "<b>e) requirement for total delivered energy</b>", _
                New Properties.TextSize(12), _
                New Properties.AlignHorizontal("left") _
            ))

    End Sub

    Private Sub addTable(ByVal D As Dataa.Data)
        '-------------------------------------------------------------------------------------------------------------------------
        __Table = New Contents.Tables.Table()
        '-------------------------------------------------------------------------------------------------------------------------
        Dim TBody As New Contents.Tables.TBody()
        ' The widths 28 + 157 + 70 + 120 + 57 + 49 add up to 481, the same total width as the
        ' other protocol tables.
        TBody.addTColumn(28.0F)
        TBody.addTColumn(157.0F)
        TBody.addTColumn(70.0F)
        TBody.addTColumn(120.0F)
        TBody.addTColumn(57.0F)
        TBody.addTColumn(49.0F)
        '-------------------------------------------------------------------------------------------------------------------------
        TBody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        TBody.addTCell(New Contents.Paragraph("(6)"), New Properties.ColorBack("#F0F0F0"))
        TBody.addTCell(New Contents.Paragraph("Reference building", New Properties.AlignHorizontal("left")), New Properties.ColorBack("#F0F0F0"))
        ' The unit cell spans rows (6) and (7), and the result label and value in columns 5 and 6
        ' span all four rows.
        TBody.addTCell(New Contents.Paragraph("[MWh/year]"), New Properties.MergeRows(2), New Properties.ColorBack("#F0F0F0"))
        TBody.addTCell(New Contents.Paragraph(D.Value(1, 1)))
        TBody.addTCell(New Contents.Paragraph("Fulfilled<br>(yes/no)"), New Properties.MergeRows(4), New Properties.ColorBack("#F0F0F0"))
        TBody.addTCell(New Contents.Paragraph(D.Value(5, 1)), New Properties.MergeRows(4))
        '-------------------------------------------------------------------------------------------------------------------------
        TBody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        TBody.addTCell(New Contents.Paragraph("(7)"), New Properties.ColorBack("#F0F0F0"))
        TBody.addTCell(New Contents.Paragraph("Assessed building", New Properties.AlignHorizontal("left")), New Properties.ColorBack("#F0F0F0"))
        ' Column 3 is taken by the merged unit cell, and columns 5 and 6 by the four-row merges,
        ' so this row jumps to column 4 (counted from 1) and adds only the value.
        TBody.moveToTColumn(4)
        TBody.addTCell(New Contents.Paragraph(D.Value(2, 1)))
        '-------------------------------------------------------------------------------------------------------------------------
        TBody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        TBody.addTCell(New Contents.Paragraph("(8)"), New Properties.ColorBack("#F0F0F0"))
        TBody.addTCell(New Contents.Paragraph("Reference building", New Properties.AlignHorizontal("left")), New Properties.ColorBack("#F0F0F0"))
        ' Row (8) starts a new unit merge for the per-area pair, so no column skip is needed here.
        TBody.addTCell(New Contents.Paragraph("[kWh/m<sup>2</sup>.year]"), New Properties.MergeRows(2), New Properties.ColorBack("#F0F0F0"))
        TBody.addTCell(New Contents.Paragraph(D.Value(3, 1)))
        '-------------------------------------------------------------------------------------------------------------------------
        TBody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        TBody.addTCell(New Contents.Paragraph("(9)"), New Properties.ColorBack("#F0F0F0"))
        TBody.addTCell(New Contents.Paragraph("Assessed building", New Properties.AlignHorizontal("left")), New Properties.ColorBack("#F0F0F0"))
        ' This is the same skip as in row (7): column 3 belongs to the per-area unit cell.
        TBody.moveToTColumn(4)
        TBody.addTCell(New Contents.Paragraph(D.Value(4, 1)))
        '-------------------------------------------------------------------------------------------------------------------------
        TBody.addTGrid("TYPE_INNER", 0.3F)
        ' Boundary 3, between the unit column and the value column, is drawn at 1.3 to set the
        ' values apart from the labels.
        TBody.addTGrid("TYPE_VERTICAL", 1.3F, 3)
        TBody.addTGrid("TYPE_OUTER", 1.3F)
        '-------------------------------------------------------------------------------------------------------------------------
        __Table.addTBody(TBody)
        '-------------------------------------------------------------------------------------------------------------------------

    End Sub

End Class
End Namespace
