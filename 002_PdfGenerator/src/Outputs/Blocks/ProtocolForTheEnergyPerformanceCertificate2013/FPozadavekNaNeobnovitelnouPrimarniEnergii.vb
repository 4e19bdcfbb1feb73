' Builds section f) of the 2013 protocol: a bold 12-point heading, then a six-column table. The
' table compares reference and assessed building values of non-renewable primary energy, both in
' total and per square metre, and records whether the requirement is fulfilled. init first empties
' the inherited paragraph list, then addParagraphs and addTable fill the inherited __Paragraphs
' and __Table from the same Data object. The cell values are read as D.Value(n, 1) with n from 1
' to 5.
Imports PdfGenerator.Properties
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa

Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
Public Class FPozadavekNaNeobnovitelnouPrimarniEnergii
    Inherits Block

    Public Overloads Overrides Sub init(ByVal D As Dataa.Data)
        ' Clearing first stops repeated init calls from stacking duplicate headings; the table
        ' needs no clearing because addTable assigns a new Table every time.
        __Paragraphs.Clear()
        Me.addParagraphs(D)
        Me.addTable(D)
    End Sub

    Private Sub addParagraphs(ByVal D As Dataa.Data)
        __Paragraphs.Add(New Paragraph("<b>f) requirement for non-renewable primary energy</b>", New TextSize(12), New AlignHorizontal("left")))
    End Sub

    Private Sub addTable(ByVal D As Dataa.Data)
        __Table = New Tables.Table

        Dim tbody As New TBody

        ' The widths 28+157+70+120+57+49 add up to 481, the same total as the tables of the other
        ' blocks, so the sections line up.
        tbody.addTColumn(28)
        tbody.addTColumn(157)
        tbody.addTColumn(70)
        tbody.addTColumn(120)
        tbody.addTColumn(57)
        tbody.addTColumn(49)

        'Radek 1
        tbody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        tbody.addTCell(New Paragraph("(10)"), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph("Reference building", New Properties.AlignHorizontal("left")), New Properties.ColorBack("#F0F0F0"))
        ' The unit cell spans rows 1–2, and the Fulfilled label and its answer D.Value(5, 1) span
        ' all four rows, so later rows must not add cells in those columns.
        tbody.addTCell(New Paragraph("[MWh/year]"), New Properties.MergeRows(2), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph(D.Value(1, 1)))
        tbody.addTCell(New Paragraph("Fulfilled<br>(yes/no)"), New Properties.MergeRows(4), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph(D.Value(5, 1)), New Properties.MergeRows(4))

        'Radek 2
        tbody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        tbody.addTCell(New Paragraph("(11)"), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph("Assessed building", New Properties.AlignHorizontal("left")), New Properties.ColorBack("#F0F0F0"))
        ' Column 3 of this row is taken by row 1's merged unit cell, so the value jumps to column
        ' 4; columns 5 and 6 are covered by the four-row merges, so the row ends here.
        tbody.moveToTColumn(4)
        tbody.addTCell(New Paragraph(D.Value(2, 1)))

        'Radek 3
        tbody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        tbody.addTCell(New Paragraph("(12)"), New Properties.ColorBack("#F0F0F0"))
        ' The hint (r.10 / m²) tells the reader that row (12) is row (10) divided by floor area;
        ' the &nbsp; runs only pad the hint away from the label.
        tbody.addTCell(New Paragraph("Reference building &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;(r.10 / m<sup>2</sup>)", New Properties.AlignHorizontal("left")), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph("[kWh/m<sup>2</sup>.year]"), New Properties.MergeRows(2), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph(D.Value(3, 1)))

        'Radek 4
        tbody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        tbody.addTCell(New Paragraph("(13)"), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph("Assessed building &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;(r.11 / m<sup>2</sup>)", New Properties.AlignHorizontal("left")), New Properties.ColorBack("#F0F0F0"))
        ' Same skip as row 2: column 3 belongs to the two-row unit cell started in row 3.
        tbody.moveToTColumn(4)
        tbody.addTCell(New Paragraph(D.Value(4, 1)))

        'Grid
        tbody.addTGrid("TYPE_INNER", 0.3)
        tbody.addTGrid("TYPE_VERTICAL", 1.3, 3)
        tbody.addTGrid("TYPE_OUTER", 1.3)

        '--------------------
        __Table.addTBody(tbody)
    End Sub

End Class
End Namespace
