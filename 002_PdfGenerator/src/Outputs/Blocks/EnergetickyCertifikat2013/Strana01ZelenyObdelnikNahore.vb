' Builds the identification block at the top of the first page as four table bodies stacked in one
' freshly created table. init clears the inherited paragraph list and adds no paragraphs, so the
' block is the table alone. Bold labels go into Paragraph cells, and each data value goes into a
' TextBox filled from D.Value, reading rows 1 to 6.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Outputs.Blocks
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
Public Class Strana01ZelenyObdelnikNahore
    Inherits Block
#Region "PUBLIC"
    Public Overrides Sub init(ByVal D As Data)
        __Paragraphs.Clear()
        addTable(D)
    End Sub
#End Region
#Region "PRIVATE"
    ''' <summary>
    ''' Every body's addTColumn arguments total 441 (78+173+82+108, 78+173+140+50, 78+173+82+93+15,
    ''' 78+363). The first argument stays at 78 in every body while the remaining columns are split
    ''' differently.
    ''' </summary>
    Private Sub addTable(ByVal D As Data)
        __Table = New Table
        Dim TBody As New TBody
        TBody.addTColumn(78)
        TBody.addTColumn(173)
        TBody.addTColumn(82)
        TBody.addTColumn(108)
        TBody.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
        TBody.addTCell(New Paragraph("<b>Názov budovy:</b>"))
        TBody.addTCell(New TextBox(D.Value(1, 1), 10))
        TBody.addTCell(New Paragraph("<b>Parc. č.:</b>"))
        TBody.addTCell(New TextBox(D.Value(1, 2), 10))
        TBody.addTRow(New TextSize(8), New AlignHorizontal("left"), 10, "NARROW")
        TBody.addTCell(New Paragraph("<b>Ulica, číslo:</b>"))
        TBody.addTCell(New TextBox(D.Value(2, 1), 10))
        TBody.addTCell(New Paragraph("<b>Katastrálne územie:</b>"))
        TBody.addTCell(New TextBox(D.Value(2, 2), 10))
        __Table.addTBody(TBody)

        TBody = New TBody
        TBody.addTColumn(78)
        TBody.addTColumn(173)
        TBody.addTColumn(140)
        TBody.addTColumn(50)
        TBody.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
        TBody.addTCell(New Paragraph("<b>Obec:</b>"))
        TBody.addTCell(New TextBox(D.Value(3, 1), 10))
        TBody.addTCell(New Paragraph("<b>Podiel celkovej podlahovej plochy:</b>"))
        TBody.addTCell(New TextBox(D.Value(3, 2), 10))
        __Table.addTBody(TBody)

        TBody = New TBody
        TBody.addTColumn(78)
        TBody.addTColumn(173)
        TBody.addTColumn(82)
        TBody.addTColumn(93)
        TBody.addTColumn(15)
        TBody.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
        TBody.addTCell(New Paragraph("<b>Okres:</b>"))
        TBody.addTCell(New TextBox(D.Value(4, 1), 10))
        TBody.addTCell(New Paragraph("kategória:"))
        TBody.addTCell(New TextBox(D.Value(4, 2), 10))
        TBody.addTCell(New Paragraph("%"))
        TBody.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
        ' The two empty paragraphs fill the first two columns. This places the second kategória
        ' label, its value from D.Value(5, 1) and the percent sign under the same three columns as
        ' in the row above.
        TBody.addTCell(New Paragraph(""))
        TBody.addTCell(New Paragraph(""))
        TBody.addTCell(New Paragraph("kategória:"))
        TBody.addTCell(New TextBox(D.Value(5, 1), 10))
        TBody.addTCell(New Paragraph("%"))
        __Table.addTBody(TBody)

        TBody = New TBody
        TBody.addTColumn(78)
        TBody.addTColumn(363)
        TBody.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
        TBody.addTCell(New Paragraph("<b>Účel spracovania:</b>", New ColorFore("#0573B8")))
        TBody.addTCell(New TextBox(D.Value(6, 1), 10))
        __Table.addTBody(TBody)
    End Sub
#End Region
End Class
End Namespace
