' Builds the table describing the current state: a 12-point bold centred title above a two-column
' body. Each body row pairs a bold label with a multiline text box taken from D.Value(1..3, 1).
' init clears the paragraphs first, and addTable then assigns a fresh table.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Enumerators
Imports PdfGenerator.Travelers

Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
  Public Class Osvetlenie06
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
      ' Unlike the grey-banded headers in this folder, this title has no background colour and is
      ' aligned to the top.
      THeader.addTRow(New Properties.TextSize(12), New Properties.AlignHorizontal("center"), New Properties.AlignVertical("top"))
      THeader.addTCell(New Paragraph("<b>" + "Popis aktuálneho stavu" + "</b>"))
      THeader.addTGrid("TYPE_OUTER", 0.3)
      Me.__Table.addTHeader(THeader)

      Dim TBody As New Tables.TBody()

      ' 102 + 379 = 481, matching the header column.
      TBody.addTColumn(102)
      TBody.addTColumn(379)

      TBody.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.AlignVertical("top"), "NARROW")
      ' TextSize(9) on the paragraph applies only to the label, while the text box in the same row
      ' keeps the row's size of 8.
      TBody.addTCell(New Paragraph("<b>" + "Osvetlenie:" + "</b>", New Properties.TextSize(9)))
      ' The multiline boxes get 100, 46 and 26 as their second argument, one value per row.
      TBody.addTCell(New TextBoxMultiline(D.Value(1, 1), 100))

      TBody.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.AlignVertical("top"), "NARROW")
      TBody.addTCell(New Paragraph("<b>" + "Výroba elektriny:" + "</b>", New Properties.TextSize(9)))
      TBody.addTCell(New TextBoxMultiline(D.Value(2, 1), 46))

      ' This last row passes no "NARROW" argument, unlike the two rows above it.
      TBody.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.AlignVertical("top"))
      TBody.addTCell(New Paragraph("<b>" + "Iné:" + "</b>", New Properties.TextSize(9)))
      TBody.addTCell(New TextBoxMultiline(D.Value(3, 1), 26))

      TBody.addTGrid("TYPE_OUTER", 0.3)

      Me.__Table.addTBody(TBody)
    End Sub
  End Class
End Namespace
