' Draws a one-row checkbox panel under a full-width title to mark which of three options
' (Electricity, Heat, None) applies to energy delivered outside the building. The three checkbox
' states come from columns 1 to 3 of row 1 of D, and nothing else in D is read.
Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
Public Class DruhyEnergieDodavaneMimoBudovu

    Inherits Block

    ''' <summary>
    ''' This block has no heading paragraph, so the paragraph list is only cleared and the table is
    ''' rebuilt on its own.
    ''' </summary>
    Public Overrides Sub init(ByVal D As Dataa.Data)
        '-------------------------------------------------------------------------------------------------------------------------
        __Paragraphs.Clear()
        '-------------------------------------------------------------------------------------------------------------------------
        addTable(D)

    End Sub

    Private Sub addTable(ByVal D As Dataa.Data)
        '-------------------------------------------------------------------------------------------------------------------------
        __Table = New Contents.Tables.Table()
        '-------------------------------------------------------------------------------------------------------------------------
        'Types of energy delivered outside of the building
        '-------------------------------------------------------------------------------------------------------------------------
        Dim THeader As New Contents.Tables.THeader()
        ' The single 481-wide title column matches the body's six widths: 22 + 139 + 22 + 138 + 22
        ' + 138 = 481.
        THeader.addTColumn(481.0F)
        '-------------------------------------------------------------------------------------------------------------------------
        THeader.addTRow(New Properties.TextSize(12), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
        ' Padding of 3 on every side gives the title some room inside its shaded cell; the outer
        ' grid is the title's only border.
        THeader.addTCell(New Contents.Paragraph("<b>Types of energy delivered outside of the building</b>"), New Properties.TextPadding(3, 3, 3, 3))
        '-------------------------------------------------------------------------------------------------------------------------
        THeader.addTGrid("TYPE_OUTER", 1.3F)
        '-------------------------------------------------------------------------------------------------------------------------
        __Table.addTHeader(THeader)
        '-------------------------------------------------------------------------------------------------------------------------
        Dim TBody As New Contents.Tables.TBody()
        ' The columns alternate a narrow 22-wide checkbox column with a wider label column.
        TBody.addTColumn(22.0F)
        TBody.addTColumn(139.0F)
        TBody.addTColumn(22.0F)
        TBody.addTColumn(138.0F)
        TBody.addTColumn(22.0F)
        TBody.addTColumn(138.0F)
        '-------------------------------------------------------------------------------------------------------------------------
        TBody.addTRow(New Properties.TextSize(11), New Properties.AlignHorizontal("center"))
        ' Each checkbox receives the raw value from D; turning that value into checked or
        ' unchecked is left to CheckBox.
        TBody.addTCell(New Contents.CheckBox(D.Value(1, 1)))
        TBody.addTCell(New Contents.Paragraph("Electricity", New Properties.AlignHorizontal("left")))
        TBody.addTCell(New Contents.CheckBox(D.Value(1, 2)))
        TBody.addTCell(New Contents.Paragraph("Heat", New Properties.AlignHorizontal("left")))
        TBody.addTCell(New Contents.CheckBox(D.Value(1, 3)))
        TBody.addTCell(New Contents.Paragraph("None", New Properties.AlignHorizontal("left")))
        '-------------------------------------------------------------------------------------------------------------------------
        TBody.addTGrid("TYPE_INNER", 0.3F)
        ' Boundaries are counted from 0 at the left edge, so 1, 3 and 5 are the lines between each
        ' checkbox and its label. These zero-width settings come after the 0.3 inner grid and
        ' target only those lines, so each checkbox and its label read as one pair, while the
        ' lines between pairs keep the inner width.
        TBody.addTGrid("TYPE_VERTICAL", 0.0F, 1)
        TBody.addTGrid("TYPE_VERTICAL", 0.0F, 3)
        TBody.addTGrid("TYPE_VERTICAL", 0.0F, 5)
        TBody.addTGrid("TYPE_OUTER", 1.3F)
        '-------------------------------------------------------------------------------------------------------------------------
        __Table.addTBody(TBody)
        '-------------------------------------------------------------------------------------------------------------------------
    End Sub

End Class
End Namespace
