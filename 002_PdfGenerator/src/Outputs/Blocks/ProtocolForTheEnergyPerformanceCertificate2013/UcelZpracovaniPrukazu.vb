Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
''' <summary>
''' Builds the protocol title, the purpose heading and the purpose checkbox grid. D.Value(row, col)
''' follows the grid: rows 1-3 hold two checkboxes each, and row 4 holds the other-purpose checkbox
''' and its text.
''' </summary>
Public Class UcelZpracovaniPrukazu
    Inherits Block


    ''' <summary>
    ''' init rebuilds the block from D: addParagraphs refills the cleared __Paragraphs and addTable
    ''' replaces __Table, so calling init again with new data starts from empty.
    ''' </summary>
    Public Overrides Sub init(ByVal D As Dataa.Data)
        ' Clearing first keeps a repeated init from stacking duplicate headings.
        __Paragraphs.Clear()

        addParagraphs(D)

        addTable(D)
    End Sub


    Private Sub addParagraphs(ByVal D As Dataa.Data)
        __Paragraphs.Add(New Contents.Paragraph("<b>Protocol for the Energy Performance Certificate</b>", New Properties.TextSize(17), New Properties.AlignHorizontal("center")))
        __Paragraphs.Add(New Contents.Paragraph("<b><u>Purpose of the certificate processing</u></b>", New Properties.TextSize(13), New Properties.AlignHorizontal("left")))
    End Sub


    Private Sub addTable(ByVal D As Dataa.Data)
        ' A new Table on each call discards the previous grid, just as init clears the headings.
        __Table = New Contents.Tables.Table

        ' The first body holds rows 1-3, each laid out as checkbox, label, checkbox, label, so
        ' D.Value(r, 1) goes in column 1 and D.Value(r, 2) goes in column 3.
        Dim tb As New Contents.Tables.TBody()
        ' Widths sum to 481 (22+210+22+227), the same as the second body (22+91+368), so both
        ' bodies share the same outer edges.
        tb.addTColumn(22) : tb.addTColumn(210) : tb.addTColumn(22) : tb.addTColumn(227)

        tb.addTRow(New Properties.TextSize(11), New Properties.AlignHorizontal("center"))
        tb.addTCell(New Contents.CheckBox(D.Value(1, 1)))
        tb.addTCell(New Contents.Paragraph("New building", New Properties.AlignHorizontal("left")))
        tb.addTCell(New Contents.CheckBox(D.Value(1, 2)))
        tb.addTCell(New Contents.Paragraph("Building used by public authorities", New Properties.AlignHorizontal("left")))

        tb.addTRow(New Properties.TextSize(11), New Properties.AlignHorizontal("center"))
        tb.addTCell(New Contents.CheckBox(D.Value(2, 1)))
        tb.addTCell(New Contents.Paragraph("Sale of the building or its part", New Properties.AlignHorizontal("left")))
        tb.addTCell(New Contents.CheckBox(D.Value(2, 2)))
        tb.addTCell(New Contents.Paragraph("Lease of the building or its part", New Properties.AlignHorizontal("left")))

        tb.addTRow(New Properties.TextSize(11), New Properties.AlignHorizontal("center"))
        tb.addTCell(New Contents.CheckBox(D.Value(3, 1)))
        tb.addTCell(New Contents.Paragraph("Larger change of the completed building", New Properties.AlignHorizontal("left")))
        tb.addTCell(New Contents.CheckBox(D.Value(3, 2)))
        tb.addTCell(New Contents.Paragraph("Nearly Zero Energy Building", New Properties.AlignHorizontal("left")))

        ' The horizontal rule is given at index 0 and the verticals at 0 and 4; 4 is this body's
        ' column count, as 3 is in the second body.
        tb.addTGrid("TYPE_HORIZONTAL", 1.3, 0)
        tb.addTGrid("TYPE_VERTICAL", 1.3, 0)
        tb.addTGrid("TYPE_VERTICAL", 1.3, 4)

        __Table.addTBody(tb)


        ' The second body has three columns for row 4. Its first column is 22 wide, like the first
        ' body's, so this checkbox lines up with those above, and 91+368 cover the remaining 459.
        tb = New Contents.Tables.TBody()
        tb.addTColumn(22) : tb.addTColumn(91) : tb.addTColumn(368)

        ' Only this row aligns to the top, which keeps the checkbox and label level with the first
        ' line of the multiline text.
        tb.addTRow(New Properties.TextSize(11), New Properties.AlignHorizontal("center"), New Properties.AlignVertical("top"))
        tb.addTCell(New Contents.CheckBox(D.Value(4, 1)))
        tb.addTCell(New Contents.Paragraph("Another purpose:", New Properties.AlignHorizontal("left")))
        ' D.Value(4, 2) holds the free text, set at size 10 while the row uses 11.
        tb.addTCell(New Contents.TextBoxMultiline(D.Value(4, 2), New Properties.TextSize(10), New Properties.AlignHorizontal("left"), 33))

        ' This body draws its horizontal rule at index 1, not 0 as the first body does; its
        ' verticals again sit at 0 and at the column count.
        tb.addTGrid("TYPE_HORIZONTAL", 1.3, 1)
        tb.addTGrid("TYPE_VERTICAL", 1.3, 0)
        tb.addTGrid("TYPE_VERTICAL", 1.3, 3)

        ' Both bodies go into the same __Table, the grid rows before the other-purpose row.
        __Table.addTBody(tb)
    End Sub


End Class
End Namespace
