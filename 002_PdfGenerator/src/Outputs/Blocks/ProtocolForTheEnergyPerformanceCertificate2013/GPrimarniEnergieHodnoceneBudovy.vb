' Builds section g) of the 2013 protocol: a bold heading and a four-column table of total primary
' energy, renewable primary energy and the renewable share for the assessed building. init clears
' the inherited paragraph list, then addParagraphs and addTable write into the inherited
' __Paragraphs and __Table using D.Value(1..3, 1). No cell spans rows, unlike block f, so each row
' supplies all four cells and no column skipping is needed.
Imports PdfGenerator.Properties
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa

Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
Public Class GPrimarniEnergieHodnoceneBudovy
    Inherits Block

    Public Overloads Overrides Sub init(ByVal D As Dataa.Data)
        __Paragraphs.Clear()
        Me.addParagraphs(D)
        Me.addTable(D)
    End Sub

    Private Sub addParagraphs(ByVal D As Dataa.Data)
        __Paragraphs.Add(New Paragraph("<b>g) primary energy of the assessed building</b>", New TextSize(12), New AlignHorizontal("left")))
    End Sub

    Private Sub addTable(ByVal D As Dataa.Data)
        __Table = New Tables.Table

        Dim tbody As New TBody

        ' 28+271+78+104 = 481, matching the total width of block f's six columns.
        tbody.addTColumn(28)
        tbody.addTColumn(271)
        tbody.addTColumn(78)
        tbody.addTColumn(104)

        'Radek 1
        tbody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        tbody.addTCell(New Paragraph("(14)"), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph("Total primary energy", New Properties.AlignHorizontal("left")), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph("[MWh/year]"), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph(D.Value(1, 1)))

        'Radek 2
        tbody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        tbody.addTCell(New Paragraph("(15)"), New Properties.ColorBack("#F0F0F0"))
        ' The hint (r.14 - r.11) points to this table's row (14) and to row (11) of block f; the
        ' value itself is read from D, not computed here.
        tbody.addTCell(New Paragraph("Renewable primary energy &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;(r.14 - r.11)", New Properties.AlignHorizontal("left")), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph("[MWh/year]"), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph(D.Value(2, 1)))

        'Radek 3
        tbody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        tbody.addTCell(New Paragraph("(16)"), New Properties.ColorBack("#F0F0F0"))
        ' <br> splits the long label over two lines; r.15 / r.14 x 100 describes the percentage
        ' shown from D.Value(3, 1), e.g. 20 and 80 MWh/year would give 25.
        tbody.addTCell(New Paragraph("The use of renewable energy sources from the point of<br>view of primary energy &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;(r.15 / r.14 x 100)", New Properties.AlignHorizontal("left")), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph("[%]"), New Properties.ColorBack("#F0F0F0"))
        tbody.addTCell(New Paragraph(D.Value(3, 1)))

        'Grid
        tbody.addTGrid("TYPE_INNER", 0.3)
        ' These grid calls match block f exactly, so the two sections share the same border
        ' styling.
        tbody.addTGrid("TYPE_VERTICAL", 1.3, 3)
        tbody.addTGrid("TYPE_OUTER", 1.3)

        '--------------------
        __Table.addTBody(tbody)
    End Sub

End Class
End Namespace
