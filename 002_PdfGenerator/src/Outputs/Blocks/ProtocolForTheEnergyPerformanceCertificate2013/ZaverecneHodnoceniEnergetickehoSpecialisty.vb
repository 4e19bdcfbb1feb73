' Builds the heading and the table for the energy specialist's final evaluation block. init clears
' the paragraph list, adds one underlined heading, and then replaces the table with five bodies,
' one for each certificate purpose. Each body has a grey header row that spans both columns,
' followed by label and value rows. The values come from D.Value(n, 1), where n runs from 1 to 10
' in top-to-bottom order across all bodies. The heading and table steps write separate state,
' __Paragraphs and __Table.
Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
Public Class ZaverecneHodnoceniEnergetickehoSpecialisty
    Inherits Block


    ''' <summary>
    ''' Clearing __Paragraphs first stops a repeated init from stacking a second heading. __Table
    ''' needs no clearing because addTable assigns a fresh Table.
    ''' </summary>
    Public Overrides Sub init(ByVal D As Dataa.Data)
        __Paragraphs.Clear()
        addParagraphs(D)
        addTable(D)
    End Sub


    Private Sub addParagraphs(ByVal D As Dataa.Data)
        ' This is the block's only paragraph; all data goes into the table.
        __Paragraphs.Add(New Contents.Paragraph("<b><u>Energy specialist's final evaluation</u></b>", New Properties.TextSize(13), New Properties.AlignHorizontal("left")))
    End Sub


    Private Sub addTable(ByVal D As Dataa.Data)
        ' Assigning a new Table drops the bodies from any earlier init, so rows are not
        ' duplicated.
        __Table = New Contents.Tables.Table

        Dim tb As New Contents.Tables.TBody
        ' The widths 403 and 78 add up to 481, the same total as the two columns in ZdrojInformaci
        ' (191 + 290). Every body below repeats these widths.
        tb.addTColumn(403) : tb.addTColumn(78)

        tb.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
        ' In the header row, MergeColumns(2) makes the title span the full 481 width. It also gets
        ' padding (4, 3, 4, 3) and a grey background, which sets it apart from the bullet rows.
        tb.addTCell(New Contents.Paragraph("<b>New building or building with almost zero energy consumption</b>"), New Properties.TextPadding(4, 3, 4, 3), New Properties.MergeColumns(2), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
        tb.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
        ' The bullet indent is built from non-breaking space entities inside the label text, not
        ' from a padding property.
        tb.addTCell(New Contents.Paragraph("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;•&nbsp;&nbsp;&nbsp;&nbsp;Building meets the requirement according to § 6 paragraph 1"))
        ' Requirement rows put their value in a TextBox, while performance-class rows use a plain
        ' Paragraph. Both centre the value in the 78-wide column.
        tb.addTCell(New Contents.TextBox(D.Value(1, 1), New Properties.AlignHorizontal("center")))
        tb.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
        tb.addTCell(New Contents.Paragraph("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;•&nbsp;&nbsp;&nbsp;&nbsp;Building energy performance class for the total delivered energy"))
        tb.addTCell(New Contents.Paragraph(D.Value(2, 1), New Properties.AlignHorizontal("center")))
        ' Inner lines of 0.3 and an outer border of 1.3 frame each body as its own box.
        tb.addTGrid("TYPE_INNER", 0.3)
        tb.addTGrid("TYPE_OUTER", 1.3)
        __Table.addTBody(tb)


        ' Reassigning tb starts a new body. The previous body object is already attached to
        ' __Table, so it stays as it is.
        tb = New Contents.Tables.TBody
        tb.addTColumn(403) : tb.addTColumn(78)

        tb.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
        tb.addTCell(New Contents.Paragraph("<b>Larger change of completed building or other change of the building</b>"), New Properties.TextPadding(4, 3, 4, 3), New Properties.MergeColumns(2), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
        tb.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
        tb.addTCell(New Contents.Paragraph("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;•&nbsp;&nbsp;&nbsp;&nbsp;Building meets the requirement according to § 6 paragraph 2 point a)"))
        ' Value indices carry on from the previous body, so this section reads 3 to 7. Adding or
        ' removing a row anywhere means renumbering every later D.Value index.
        tb.addTCell(New Contents.TextBox(D.Value(3, 1), New Properties.AlignHorizontal("center")))
        tb.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
        tb.addTCell(New Contents.Paragraph("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;•&nbsp;&nbsp;&nbsp;&nbsp;Building meets the requirement according to § 6 paragraph 2 point b)"))
        tb.addTCell(New Contents.TextBox(D.Value(4, 1), New Properties.AlignHorizontal("center")))
        tb.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
        tb.addTCell(New Contents.Paragraph("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;•&nbsp;&nbsp;&nbsp;&nbsp;Building meets the requirement according to § 6 paragraph 2 point c)"))
        tb.addTCell(New Contents.TextBox(D.Value(5, 1), New Properties.AlignHorizontal("center")))
        tb.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
        tb.addTCell(New Contents.Paragraph("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;•&nbsp;&nbsp;&nbsp;&nbsp;Fulfillment of requirements on the building energy performance is not required"))
        tb.addTCell(New Contents.TextBox(D.Value(6, 1), New Properties.AlignHorizontal("center")))
        tb.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
        tb.addTCell(New Contents.Paragraph("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;•&nbsp;&nbsp;&nbsp;&nbsp;Building energy performance class for the total delivered energy"))
        tb.addTCell(New Contents.Paragraph(D.Value(7, 1), New Properties.AlignHorizontal("center")))

        tb.addTGrid("TYPE_INNER", 0.3)
        tb.addTGrid("TYPE_OUTER", 1.3)
        __Table.addTBody(tb)


        tb = New Contents.Tables.TBody
        tb.addTColumn(403) : tb.addTColumn(78)

        tb.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
        tb.addTCell(New Contents.Paragraph("<b>Building used by public authorities</b>"), New Properties.TextPadding(4, 3, 4, 3), New Properties.MergeColumns(2), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
        tb.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
        tb.addTCell(New Contents.Paragraph("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;•&nbsp;&nbsp;&nbsp;&nbsp;Building energy performance class for the total delivered energy"))
        ' Sections three to five each hold only the class row, reading indices 8, 9 and 10 in
        ' turn.
        tb.addTCell(New Contents.Paragraph(D.Value(8, 1), New Properties.AlignHorizontal("center")))

        tb.addTGrid("TYPE_INNER", 0.3)
        tb.addTGrid("TYPE_OUTER", 1.3)
        __Table.addTBody(tb)


        tb = New Contents.Tables.TBody
        tb.addTColumn(403) : tb.addTColumn(78)

        tb.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
        tb.addTCell(New Contents.Paragraph("<b>Sale or lease of the building or its part</b>"), New Properties.TextPadding(4, 3, 4, 3), New Properties.MergeColumns(2), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
        tb.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
        tb.addTCell(New Contents.Paragraph("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;•&nbsp;&nbsp;&nbsp;&nbsp;Building energy performance class for the total delivered energy"))
        tb.addTCell(New Contents.Paragraph(D.Value(9, 1), New Properties.AlignHorizontal("center")))

        tb.addTGrid("TYPE_INNER", 0.3)
        tb.addTGrid("TYPE_OUTER", 1.3)
        __Table.addTBody(tb)


        tb = New Contents.Tables.TBody
        tb.addTColumn(403) : tb.addTColumn(78)

        tb.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
        tb.addTCell(New Contents.Paragraph("<b>Another purpose of certificate processing</b>"), New Properties.TextPadding(4, 3, 4, 3), New Properties.MergeColumns(2), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
        tb.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
        tb.addTCell(New Contents.Paragraph("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;•&nbsp;&nbsp;&nbsp;&nbsp;Building energy performance class for the total delivered energy"))
        tb.addTCell(New Contents.Paragraph(D.Value(10, 1), New Properties.AlignHorizontal("center")))

        tb.addTGrid("TYPE_INNER", 0.3)
        tb.addTGrid("TYPE_OUTER", 1.3)
        ' This is the fifth and last body; bodies appear in the table in the order they are added.
        __Table.addTBody(tb)
    End Sub


End Class
End Namespace
