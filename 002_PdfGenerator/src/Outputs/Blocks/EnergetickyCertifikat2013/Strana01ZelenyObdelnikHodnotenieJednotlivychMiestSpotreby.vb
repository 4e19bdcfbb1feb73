' Builds a block that lists four energy-demand figures, each as a label next to a value taken from
' the data. init clears the inherited paragraph list and adds one blue bold heading. addTable then
' gives each figure its own body in a freshly created table, so the figures appear in the order of
' the calls.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Outputs.Blocks
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
Public Class Strana01ZelenyObdelnikHodnotenieJednotlivychMiestSpotreby
    Inherits Block
#Region "PUBLIC"
    Public Overrides Sub init(ByVal D As Data)
        __Paragraphs.Clear()
        addParagraphs(D)
        addTable(D)
    End Sub
#End Region
#Region "PRIVATE"
    Private Sub addParagraphs(ByVal D As Data)
        __Paragraphs.Add(New Paragraph("<b>Hodnotenie jednotlivých miest spotreby</b>", New TextSize(8), New AlignHorizontal("left"), New ColorFore("#0573B8")))
    End Sub
    ''' <summary>
    ''' Each of the four bodies repeats the addTColumn arguments 143 and 39 (total 182) and a size-7
    ''' row. Only the label and the D.Value row differ between them, reading rows 5, 6, 7 and 8 of
    ''' column 1 in turn.
    ''' </summary>
    Private Sub addTable(ByVal D As Data)
        __Table = New Table
        Dim TBody As New TBody
        TBody.addTColumn(143)
        TBody.addTColumn(39)
        TBody.addTRow(New TextSize(7), New AlignHorizontal("center"), "NARROW")
        TBody.addTCell(New Paragraph("Potreba energie na vykurovanie:", New AlignHorizontal("left")))
        ' The value cell sets a grey back colour on the cell and a white fore colour on its
        ' paragraph, while the label paragraph overrides the row's centred alignment with left.
        TBody.addTCell(New Paragraph(D.Value(5, 1), New ColorFore("#FFFFFF")), New ColorBack("#B6BABC"))
        __Table.addTBody(TBody)

        TBody = New TBody
        TBody.addTColumn(143)
        TBody.addTColumn(39)
        TBody.addTRow(New TextSize(7), New AlignHorizontal("center"), "NARROW")
        TBody.addTCell(New Paragraph("Potreba energie na prípravu teplej vody:", New AlignHorizontal("left")))
        TBody.addTCell(New Paragraph(D.Value(6, 1), New ColorFore("#FFFFFF")), New ColorBack("#B6BABC"))
        __Table.addTBody(TBody)

        TBody = New TBody
        TBody.addTColumn(143)
        TBody.addTColumn(39)
        TBody.addTRow(New TextSize(7), New AlignHorizontal("center"), "NARROW")
        TBody.addTCell(New Paragraph("Potreba energie na chladenie/vetranie:", New AlignHorizontal("left")))
        TBody.addTCell(New Paragraph(D.Value(7, 1), New ColorFore("#FFFFFF")), New ColorBack("#B6BABC"))
        __Table.addTBody(TBody)

        TBody = New TBody
        TBody.addTColumn(143)
        TBody.addTColumn(39)
        TBody.addTRow(New TextSize(7), New AlignHorizontal("center"), "NARROW")
        TBody.addTCell(New Paragraph("Potreba energie na osvetlenie:", New AlignHorizontal("left")))
        TBody.addTCell(New Paragraph(D.Value(8, 1), New ColorFore("#FFFFFF")), New ColorBack("#B6BABC"))
        __Table.addTBody(TBody)
    End Sub
#End Region
End Class
End Namespace
