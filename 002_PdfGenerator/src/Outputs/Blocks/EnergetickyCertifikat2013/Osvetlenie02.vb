' Produces the lighting section: a grey, centred, bold title band above a two-column body of five
' labelled values. The header and the body each declare their own columns and their own outer
' frame. The title is therefore a single 481-wide cell, and the body splits that same width into a
' label column and a value column. The five values come from D.Value(1..5, 1), one per row and in
' that order.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Enumerators
Imports PdfGenerator.Travelers

Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
  Public Class Osvetlenie02
    Inherits Block

    Public Sub New()
      MyBase.New()
    End Sub

    Public Overrides Sub init(ByVal D As Dataa.Data)
      Me.__Paragraphs.Clear()
      Me.addTable(D)
    End Sub

    Private Sub addTable(ByVal D As Dataa.Data)
      Me.__Table = New Tables.Table()

      Dim THeader As New Tables.THeader()
      THeader.addTColumn(481)
      ' The grey background applies to the whole header row, while ColorFore on the paragraph
      ' below sets only the title text to black. Both take hex colour strings.
      THeader.addTRow(New Properties.TextSize(11), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#B7BBBD"), "NARROW")
      THeader.addTCell(New Paragraph("<b>" + "Osvetlenie" + "</b>", New Properties.ColorFore("#000000")))
      THeader.addTGrid("TYPE_OUTER", 0.3)
      ' addTHeader must be given a header that is already complete, because the THeader variable
      ' is not touched after this line.
      Me.__Table.addTHeader(THeader)

      Dim TBody As New Tables.TBody()

      ' 184 + 297 = 481, which matches the header width so the header frame and the body frame
      ' line up.
      TBody.addTColumn(184)
      TBody.addTColumn(297)

      ' Each row holds exactly two cells, one label and one box, matching the two columns declared
      ' above.
      TBody.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
      TBody.addTCell(New Paragraph("<b>" + "Spôsob hodnotenia:" + "</b>"))
      TBody.addTCell(New TextBox(D.Value(1, 1), 10))

      TBody.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
      TBody.addTCell(New Paragraph("<b>" + "Lokalita (zemepisná šírka a dľžka):" + "</b>"))
      TBody.addTCell(New TextBox(D.Value(2, 1), 10))

      TBody.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
      TBody.addTCell(New Paragraph("<b>" + "Prevádzkový čas:" + "</b>"))
      TBody.addTCell(New TextBox(D.Value(3, 1), 10))

      TBody.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
      TBody.addTCell(New Paragraph("<b>" + "Typ budovy z hľadiska osvetlenia:" + "</b>"))
      TBody.addTCell(New TextBox(D.Value(4, 1), 10))

      TBody.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
      TBody.addTCell(New Paragraph("<b>" + "Obnoviteľný zdroj energie:" + "</b>"))
      TBody.addTCell(New TextBox(D.Value(5, 1), 10))

      ' This frame covers only the body. The header drew its own frame, so the table shows two
      ' stacked boxes.
      TBody.addTGrid("TYPE_OUTER", 0.3)

      Me.__Table.addTBody(TBody)
    End Sub
  End Class
End Namespace
