' Builds a three-row block of building facts, each row in its own body of a freshly created table
' with a grey back colour. init clears the inherited paragraph list and adds none, so only the
' table is drawn.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Outputs.Blocks
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
Public Class Strana01ZelenyObdelnikVlevo
    Inherits Block
#Region "PUBLIC"
    Public Overrides Sub init(ByVal D As Data)
        __Paragraphs.Clear()
        addTable(D)
    End Sub
#End Region
#Region "PRIVATE"
    Private Sub addTable(ByVal D As Data)
        __Table = New Table
        Dim TBody As New TBody
        ' Each body repeats the addTColumn arguments 114 and 65, totalling 179.
        TBody.addTColumn(114)
        TBody.addTColumn(65)
        TBody.addTRow(New TextSize(7), New AlignHorizontal("left"), New ColorBack("#B6BABC"))
        TBody.addTCell(New Paragraph("<b>Celková podlahová plocha v m<sup>2</sup>:</b>"))
        ' This first value is placed as a plain Paragraph, whereas the two values that follow use
        ' a TextBox. Together they read D.Value rows 2, 3 and 4 of column 1.
        TBody.addTCell(New Paragraph(D.Value(2, 1)))
        __Table.addTBody(TBody)

        TBody = New TBody
        TBody.addTColumn(114)
        TBody.addTColumn(65)
        TBody.addTRow(New TextSize(7), New AlignHorizontal("left"), New ColorBack("#B6BABC"))
        TBody.addTCell(New Paragraph("<b>Rok kolaudácie budovy:</b>"))
        TBody.addTCell(New TextBox(D.Value(3, 1), 10))
        __Table.addTBody(TBody)

        TBody = New TBody
        TBody.addTColumn(114)
        TBody.addTColumn(65)
        TBody.addTRow(New TextSize(7), New AlignHorizontal("left"), New ColorBack("#B6BABC"))
        TBody.addTCell(New Paragraph("<b>Posledná významná obnova:</b>"))
        TBody.addTCell(New TextBox(D.Value(4, 1), 10))
        __Table.addTBody(TBody)
    End Sub
#End Region
End Class
End Namespace
