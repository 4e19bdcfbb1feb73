' Builds section h) of the 2013 protocol: a grey heading, a five-column table of class C
' upper-limit values used to derive energy class levels, and a full-width footer note. init clears
' the inherited paragraphs, adds the heading, then builds the body and footer into __Table. All
' text uses #808080 and all grid lines #999999, so the whole block is set in grey. The body takes
' nine values, D.Value(1..9, 1), one per row, each placed in the last column.
Imports PdfGenerator.Properties
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa

Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
Public Class HHodnotyProVytvoreniHranicKlasifikacnichTrid
    Inherits Block

    Public Overloads Overrides Sub init(ByVal D As Dataa.Data)
        __Paragraphs.Clear()
        Me.addParagraphs(D)
        Me.addTable(D)
    End Sub

    Private Sub addParagraphs(ByVal D As Dataa.Data)
        ' The heading carries the same grey foreground as the table so the block looks uniform.
        __Paragraphs.Add(New Paragraph("<b>h) values for the derivation of energy classes levels</b>", New TextSize(12), New AlignHorizontal("left"), New ColorFore("#808080")))
    End Sub

    Private Sub addTable(ByVal D As Dataa.Data)
        __Table = New Tables.Table

        Dim tbody As New TBody

        ' 36+123+140+78+104 = 481, matching the footer's single column and the width of the other
        ' blocks.
        tbody.addTColumn(36)
        tbody.addTColumn(123)
        tbody.addTColumn(140)
        tbody.addTColumn(78)
        tbody.addTColumn(104)

        'Radek 1
        tbody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        ' A vertical paragraph in column 1, merged over all nine rows; for that reason every later
        ' row starts with moveToTColumn(2). Changing the number of rows means changing
        ' MergeRows(9) as well.
        tbody.addTCell(New ParagraphVertical("<b>Values corresponding<br>to the upper limit of Class C:</b>", New ColorFore("#808080")), New Properties.MergeRows(9), New Properties.ColorBack("#F0F0F0"))
        ' Rows 1–3 have no subcategory, so the label spans columns 2 and 3, leaving the unit in
        ' column 4 and the value in column 5.
        tbody.addTCell(New Paragraph("Total delivered energy", New Properties.AlignHorizontal("left"), New ColorFore("#808080")), New Properties.MergeColumns(2), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph("[MWh/year]", New ColorFore("#808080")), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph(D.Value(1, 1), New ColorFore("#808080")))

        'Radek 2
        tbody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        ' Column 1 is covered by the nine-row vertical cell started in row 1.
        tbody.moveToTColumn(2)
        tbody.addTCell(New Paragraph("Non-renewable primary energy", New Properties.AlignHorizontal("left"), New ColorFore("#808080")), New Properties.MergeColumns(2), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph("[MWh/year]", New ColorFore("#808080")), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph(D.Value(2, 1), New ColorFore("#808080")))

        'Radek 3
        tbody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        tbody.moveToTColumn(2)
        tbody.addTCell(New Paragraph("Mean thermal transmittance of the building", New Properties.AlignHorizontal("left"), New ColorFore("#808080")), New Properties.MergeColumns(2), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph("[W/m<sup>2</sup>.K]", New ColorFore("#808080")), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph(D.Value(3, 1), New ColorFore("#808080")))

        'Radek 4
        tbody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        tbody.moveToTColumn(2)
        ' From this row on, columns 2 and 3 are separate: the group label appears in column 2 only
        ' here, and the subcategory goes in column 3.
        tbody.addTCell(New Paragraph("Partial delivered energy:", New Properties.AlignHorizontal("left"), New ColorFore("#808080")), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph("heating", New Properties.AlignHorizontal("left"), New ColorFore("#808080")), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph("[MWh/year]", New ColorFore("#808080")), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph(D.Value(4, 1), New ColorFore("#808080")))

        'Radek 5
        tbody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        tbody.moveToTColumn(2)
        ' An empty paragraph keeps column 2 filled so the subcategory still lands in column 3;
        ' rows 6 to 9 repeat this pattern.
        tbody.addTCell(New Paragraph("", New Properties.AlignHorizontal("left"), New ColorFore("#808080")), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph("cooling", New Properties.AlignHorizontal("left"), New ColorFore("#808080")), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph("[MWh/year]", New ColorFore("#808080")), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph(D.Value(5, 1), New ColorFore("#808080")))

        'Radek 6
        tbody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        tbody.moveToTColumn(2)
        tbody.addTCell(New Paragraph("", New Properties.AlignHorizontal("left"), New ColorFore("#808080")), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph("ventilation", New Properties.AlignHorizontal("left"), New ColorFore("#808080")), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph("[MWh/year]", New ColorFore("#808080")), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph(D.Value(6, 1), New ColorFore("#808080")))

        'Radek 7
        tbody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        tbody.moveToTColumn(2)
        tbody.addTCell(New Paragraph("", New Properties.AlignHorizontal("left"), New ColorFore("#808080")), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph("air humidity adjustment", New Properties.AlignHorizontal("left"), New ColorFore("#808080")), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph("[MWh/year]", New ColorFore("#808080")), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph(D.Value(7, 1), New ColorFore("#808080")))

        'Radek 8
        tbody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        tbody.moveToTColumn(2)
        tbody.addTCell(New Paragraph("", New Properties.AlignHorizontal("left"), New ColorFore("#808080")), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph("hot water preparation", New Properties.AlignHorizontal("left"), New ColorFore("#808080")), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph("[MWh/year]", New ColorFore("#808080")), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph(D.Value(8, 1), New ColorFore("#808080")))

        'Radek 9
        tbody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        tbody.moveToTColumn(2)
        tbody.addTCell(New Paragraph("", New Properties.AlignHorizontal("left"), New ColorFore("#808080")), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph("lighting", New Properties.AlignHorizontal("left"), New ColorFore("#808080")), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph("[MWh/year]", New ColorFore("#808080")), New Properties.ColorBack("#F0F0F0"))
        ' This is the last of the nine rows covered by the MergeRows(9) cell; a row added below
        ' would fall outside that merge.
        tbody.addTCell(New Paragraph(D.Value(9, 1), New ColorFore("#808080")))

        'Grid
        tbody.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#999999"))
        tbody.addTGrid("TYPE_VERTICAL", 0, 2)
        tbody.addTGrid("TYPE_VERTICAL", 1.3, 4, New ColorGrid("#999999"))
        tbody.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#999999"))

        '--------------------
        __Table.addTBody(tbody)

        'FOOTER
        Dim tfooter As New TFooter

        ' The footer is a separate TFooter with one 481-wide column, so its note spans the full
        ' table width regardless of the body's five columns.
        tfooter.addTColumn(481)

        tfooter.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        ' TextPadding gets a single 3 here, whereas the geometry block's header passes four 3s.
        tfooter.addTCell(New Paragraph("Table h) contains values used for the derivation of energy classes levels according to Annex No. 2.", New Properties.AlignHorizontal("left"), New ColorFore("#808080")), New TextPadding(3))

        ' The footer has only an outer grey border; it is attached after the body, so the note
        ' follows the table.
        tfooter.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#999999"))
        '--------------------
        __Table.addTFooter(tfooter)
    End Sub

End Class
End Namespace
