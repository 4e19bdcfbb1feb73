' Builds the opening block of the certificate's first page. init first empties the inherited
' paragraph list, so calling it again does not duplicate content. addParagraphs then queues a
' small centred citation paragraph and five bold left-aligned number fragments. addTable then
' replaces the inherited table with a single title row.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Outputs.Blocks
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
Public Class Strana01Uvod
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
        __Paragraphs.Add(New Paragraph("vydaný podľa zákona č. 555/2005 Z. z. o energetickej hospodárnosti budov<br>a o zmene a doplnení niektorých zákonov v znení neskorších predpisov a v znení zákona č. 300/2012 Z. z.", New TextSize(8), New AlignHorizontal("center")))
        __Paragraphs.Add(New Paragraph("<b>č.</b>", New TextSize(10), New AlignHorizontal("left")))
        __Paragraphs.Add(New Paragraph("<b>/</b>", New TextSize(10), New AlignHorizontal("left")))
        __Paragraphs.Add(New Paragraph("<b>/</b>", New TextSize(10), New AlignHorizontal("left")))
        __Paragraphs.Add(New Paragraph("<b>/</b>", New TextSize(10), New AlignHorizontal("left")))
        __Paragraphs.Add(New Paragraph("<b>/EC</b>", New TextSize(10), New AlignHorizontal("left")))
    End Sub
    Private Sub addTable(ByVal D As Data)
        ' Assigning a fresh Table discards whatever an earlier init built, so the table needs no
        ' separate clearing step.
        __Table = New Table
        Dim TBody As New TBody
        TBody.addTColumn(481)
        TBody.addTRow(New TextSize(18), New AlignHorizontal("center"), New ColorBack("#000000"))
        ' The row's black back colour is paired with a white fore colour on the cell paragraph so
        ' the title text stays readable.
        TBody.addTCell(New Paragraph("<b>Energetický certifikát</b>", New ColorFore("#FFFFFF")))
        __Table.addTBody(TBody)
    End Sub
#End Region
End Class
End Namespace
