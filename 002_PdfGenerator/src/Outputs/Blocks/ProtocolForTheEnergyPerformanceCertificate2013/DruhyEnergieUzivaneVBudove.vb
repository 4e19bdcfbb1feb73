' Renders the checklist of energy carriers used in the building as a titled table made of five
' stacked bodies. Each body has its own column layout, but every layout is 481 wide to match the
' title. Checkbox states are read from D by row: rows 1 to 4 hold two carriers each, row 5 holds
' district heating, row 6 its three RES-rate bands, row 7 surrounding-environment energy, row 8
' its three purposes, and row 9 the other-fuels checkbox plus free text in column 2. The
' sub-option bodies start with an empty 22-wide cell so that their options sit indented under the
' checkbox they refine. The grid settings of each body join the pieces into one outlined box.
Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
Public Class DruhyEnergieUzivaneVBudove

    Inherits Block

    ''' <summary>
    ''' Only a table is built; the paragraph list is still cleared so that a repeated init leaves no
    ''' stale paragraphs.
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
        'Types of energy (energy carriers) used in the building
        '-------------------------------------------------------------------------------------------------------------------------
        Dim THeader As New Contents.Tables.THeader()
        ' The title width of 481 equals the total of every body layout below, for example 22 + 219
        ' + 22 + 218 for the first body.
        THeader.addTColumn(481.0F)
        '-------------------------------------------------------------------------------------------------------------------------
        THeader.addTRow(New Properties.TextSize(12), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
        THeader.addTCell(New Contents.Paragraph("<b>Types of energy (energy carriers) used in the building</b>"), New Properties.TextPadding(3, 3, 3, 3))
        '-------------------------------------------------------------------------------------------------------------------------
        THeader.addTGrid("TYPE_OUTER", 1.3F)
        '-------------------------------------------------------------------------------------------------------------------------
        __Table.addTHeader(THeader)
        '-------------------------------------------------------------------------------------------------------------------------
        Dim TBody As New Contents.Tables.TBody()
        ' Each row holds two checkbox-plus-label pairs; the two label widths differ by one so that
        ' the total stays at 481.
        TBody.addTColumn(22.0F)
        TBody.addTColumn(219.0F)
        TBody.addTColumn(22.0F)
        TBody.addTColumn(218.0F)
        '-------------------------------------------------------------------------------------------------------------------------
        TBody.addTRow(New Properties.TextSize(11), New Properties.AlignHorizontal("center"))
        TBody.addTCell(New Contents.CheckBox(D.Value(1, 1)))
        TBody.addTCell(New Contents.Paragraph("Lignite", New Properties.AlignHorizontal("left")))
        TBody.addTCell(New Contents.CheckBox(D.Value(1, 2)))
        TBody.addTCell(New Contents.Paragraph("Coal", New Properties.AlignHorizontal("left")))
        '-------------------------------------------------------------------------------------------------------------------------
        TBody.addTRow(New Properties.TextSize(11), New Properties.AlignHorizontal("center"))
        TBody.addTCell(New Contents.CheckBox(D.Value(2, 1)))
        TBody.addTCell(New Contents.Paragraph("Oil", New Properties.AlignHorizontal("left")))
        TBody.addTCell(New Contents.CheckBox(D.Value(2, 2)))
        TBody.addTCell(New Contents.Paragraph("Propan-butan/LPG", New Properties.AlignHorizontal("left")))
        '-------------------------------------------------------------------------------------------------------------------------
        TBody.addTRow(New Properties.TextSize(11), New Properties.AlignHorizontal("center"))
        TBody.addTCell(New Contents.CheckBox(D.Value(3, 1)))
        TBody.addTCell(New Contents.Paragraph("Wood (logs), wood chips", New Properties.AlignHorizontal("left")))
        TBody.addTCell(New Contents.CheckBox(D.Value(3, 2)))
        TBody.addTCell(New Contents.Paragraph("Wood pellets", New Properties.AlignHorizontal("left")))
        '-------------------------------------------------------------------------------------------------------------------------
        TBody.addTRow(New Properties.TextSize(11), New Properties.AlignHorizontal("center"))
        TBody.addTCell(New Contents.CheckBox(D.Value(4, 1)))
        TBody.addTCell(New Contents.Paragraph("Natural gas", New Properties.AlignHorizontal("left")))
        TBody.addTCell(New Contents.CheckBox(D.Value(4, 2)))
        TBody.addTCell(New Contents.Paragraph("Electricity", New Properties.AlignHorizontal("left")))
        '-------------------------------------------------------------------------------------------------------------------------
        TBody.addTRow(New Properties.TextSize(11), New Properties.AlignHorizontal("center"))
        TBody.addTCell(New Contents.CheckBox(D.Value(5, 1)))
        ' MergeColumns(3) stretches the label over columns 2 to 4, so this row needs only two
        ' cells to fill all four columns.
        TBody.addTCell(New Contents.Paragraph("System of thermal energy supply (district heating):", New Properties.AlignHorizontal("left")), New Properties.MergeColumns(3))
        '-------------------------------------------------------------------------------------------------------------------------
        TBody.addTGrid("TYPE_INNER", 0.3F)
        ' Boundary indices start at 0. This body gets a 1.3 top edge (horizontal 0) and 1.3 left
        ' and right edges (vertical 0 and 4), while the zero-width lines at 1 and 3 join each
        ' checkbox to its label. No 1.3 bottom edge is set, so the body runs on into the next one.
        TBody.addTGrid("TYPE_HORIZONTAL", 1.3F, 0)
        TBody.addTGrid("TYPE_VERTICAL", 1.3F, 0)
        TBody.addTGrid("TYPE_VERTICAL", 0.0F, 1)
        TBody.addTGrid("TYPE_VERTICAL", 0.0F, 3)
        TBody.addTGrid("TYPE_VERTICAL", 1.3F, 4)
        '-------------------------------------------------------------------------------------------------------------------------
        __Table.addTBody(TBody)
        '-------------------------------------------------------------------------------------------------------------------------
        TBody = New Contents.Tables.TBody()
        TBody.addTColumn(22.0F)
        TBody.addTColumn(55.0F)
        TBody.addTColumn(22.0F)
        TBody.addTColumn(101.0F)
        TBody.addTColumn(22.0F)
        TBody.addTColumn(93.0F)
        TBody.addTColumn(22.0F)
        TBody.addTColumn(144.0F)
        '-------------------------------------------------------------------------------------------------------------------------
        TBody.addTRow(New Properties.TextSize(11), New Properties.AlignHorizontal("center"))
        ' The blank first cell fills the checkbox column and indents the RES-rate bands under the
        ' district heating checkbox from row 5.
        TBody.addTCell(New Contents.Paragraph(""))
        TBody.addTCell(New Contents.Paragraph("<i><u>RES rate:</u></i>", New Properties.AlignHorizontal("left")))
        ' Columns 1 to 3 of row 6 map to the bands up to 50 %, over 50 to 80 %, and over 80 %.
        TBody.addTCell(New Contents.CheckBox(D.Value(6, 1)))
        TBody.addTCell(New Contents.Paragraph("<i>to 50 % including,</i>", New Properties.AlignHorizontal("left")))
        TBody.addTCell(New Contents.CheckBox(D.Value(6, 2)))
        TBody.addTCell(New Contents.Paragraph("<i>over 50 to 80 %,</i>", New Properties.AlignHorizontal("left")))
        TBody.addTCell(New Contents.CheckBox(D.Value(6, 3)))
        TBody.addTCell(New Contents.Paragraph("<i>over 80 %</i>", New Properties.AlignHorizontal("left")))
        '-------------------------------------------------------------------------------------------------------------------------
        TBody.addTGrid("TYPE_VERTICAL", 1.3F, 0)
        TBody.addTGrid("TYPE_VERTICAL", 1.3F, 8)
        '-------------------------------------------------------------------------------------------------------------------------
        __Table.addTBody(TBody)
        '-------------------------------------------------------------------------------------------------------------------------
        TBody = New Contents.Tables.TBody()
        TBody.addTColumn(22.0F)
        TBody.addTColumn(459.0F)
        '-------------------------------------------------------------------------------------------------------------------------
        TBody.addTRow(New Properties.TextSize(11), New Properties.AlignHorizontal("center"))
        TBody.addTCell(New Contents.CheckBox(D.Value(7, 1)))
        TBody.addTCell(New Contents.Paragraph("Energy of surrounding environment (e.g. solar energy):", New Properties.AlignHorizontal("left")))
        '-------------------------------------------------------------------------------------------------------------------------
        TBody.addTGrid("TYPE_HORIZONTAL", 0.3F, 0)
        TBody.addTGrid("TYPE_VERTICAL", 1.3F, 0)
        TBody.addTGrid("TYPE_VERTICAL", 1.3F, 3)
        '-------------------------------------------------------------------------------------------------------------------------
        __Table.addTBody(TBody)
        '-------------------------------------------------------------------------------------------------------------------------
        TBody = New Contents.Tables.TBody()
        TBody.addTColumn(22.0F)
        TBody.addTColumn(52.0F)
        TBody.addTColumn(22.0F)
        TBody.addTColumn(62.0F)
        TBody.addTColumn(22.0F)
        TBody.addTColumn(124.0F)
        TBody.addTColumn(22.0F)
        TBody.addTColumn(155.0F)
        '-------------------------------------------------------------------------------------------------------------------------
        TBody.addTRow(New Properties.TextSize(11), New Properties.AlignHorizontal("center"))
        ' The empty cell indents the three purposes under the surrounding-environment checkbox
        ' from row 7, in the same way as the RES-rate bands.
        TBody.addTCell(New Contents.Paragraph(""))
        TBody.addTCell(New Contents.Paragraph("<i><u>purpose:</u></i>", New Properties.AlignHorizontal("left")))
        TBody.addTCell(New Contents.CheckBox(D.Value(8, 1)))
        TBody.addTCell(New Contents.Paragraph("<i>for heating,</i>", New Properties.AlignHorizontal("left")))
        TBody.addTCell(New Contents.CheckBox(D.Value(8, 2)))
        TBody.addTCell(New Contents.Paragraph("<i>for hot water preparing,</i>", New Properties.AlignHorizontal("left")))
        TBody.addTCell(New Contents.CheckBox(D.Value(8, 3)))
        TBody.addTCell(New Contents.Paragraph("<i>for the electricity production</i>", New Properties.AlignHorizontal("left")))
        '-------------------------------------------------------------------------------------------------------------------------
        TBody.addTGrid("TYPE_VERTICAL", 1.3F, 0)
        TBody.addTGrid("TYPE_VERTICAL", 1.3F, 8)
        '-------------------------------------------------------------------------------------------------------------------------
        __Table.addTBody(TBody)
        '-------------------------------------------------------------------------------------------------------------------------
        TBody = New Contents.Tables.TBody()
        TBody.addTColumn(22.0F)
        TBody.addTColumn(128.0F)
        TBody.addTColumn(331.0F)
        '-------------------------------------------------------------------------------------------------------------------------
        TBody.addTRow(New Properties.TextSize(11), New Properties.AlignHorizontal("center"), New Properties.AlignVertical("top"))
        TBody.addTCell(New Contents.CheckBox(D.Value(9, 1)))
        TBody.addTCell(New Contents.Paragraph("Other fuels or other types of energy supply:", New Properties.AlignHorizontal("left")))
        ' Column 2 of row 9 holds free text rather than a checkbox state; it is shown at size 10
        ' in the 331-wide column.
        TBody.addTCell(New Contents.TextBoxMultiline(D.Value(9, 2), New Properties.TextSize(10), New Properties.AlignHorizontal("left"), 33))
        '-------------------------------------------------------------------------------------------------------------------------
        TBody.addTGrid("TYPE_HORIZONTAL", 0.3F, 0)
        TBody.addTGrid("TYPE_HORIZONTAL", 1.3F, 1)
        TBody.addTGrid("TYPE_VERTICAL", 1.3F, 0)
        TBody.addTGrid("TYPE_VERTICAL", 1.3F, 3)
        '-------------------------------------------------------------------------------------------------------------------------
        __Table.addTBody(TBody)

        '-------------------------------------------------------------------------------------------------------------------------
    End Sub

End Class
End Namespace
