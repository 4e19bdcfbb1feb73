' Builds the building identification table for the lighting section: four columns of bold labels
' and text boxes taking D.Value(row, column) for rows 1 to 4. It differs from MoznaUsporaEnergie01
' only in using text size 9 instead of 8 on every row. init clears the paragraphs before addTable
' assigns a new table, so each call starts from an empty block.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Enumerators
Imports PdfGenerator.Travelers

Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
  Public Class Osvetlenie01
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

      Dim TBody As New Tables.TBody()

      ' The widths sum to 86 + 185 + 92 + 117 = 480.
      TBody.addTColumn(86)
      TBody.addTColumn(185)
      TBody.addTColumn(92)
      TBody.addTColumn(117)

      ' The size 9 is passed separately to each of the four addTRow calls, so changing the text
      ' size means editing every row.
      TBody.addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("left"), "NARROW")
      TBody.addTCell(New Paragraph("<b>" + "Názov budovy:" + "</b>"))
      TBody.addTCell(New TextBox(D.Value(1, 1), 10))
      TBody.addTCell(New Paragraph("<b>" + "Parc. č.:" + "</b>"))
      TBody.addTCell(New TextBox(D.Value(1, 2), 10))

      TBody.addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("left"), "NARROW")
      TBody.addTCell(New Paragraph("<b>" + "Ulica, číslo:" + "</b>"))
      TBody.addTCell(New TextBox(D.Value(2, 1), 10))
      TBody.addTCell(New Paragraph("<b>" + "Katastrálne územie:" + "</b>"))
      TBody.addTCell(New TextBox(D.Value(2, 2), 10))

      TBody.addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("left"), "NARROW")
      TBody.addTCell(New Paragraph("<b>" + "Obec:" + "</b>"))
      TBody.addTCell(New TextBox(D.Value(3, 1), 10))
      ' The empty cells keep this row at four cells when it has a single value, so the grid stays
      ' rectangular.
      TBody.addTCell(New Paragraph(""))
      TBody.addTCell(New Paragraph(""))

      TBody.addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("left"), "NARROW")
      TBody.addTCell(New Paragraph("<b>" + "Kategória budovy:" + "</b>"))
      TBody.addTCell(New TextBox(D.Value(4, 1), 10))
      TBody.addTCell(New Paragraph(""))
      TBody.addTCell(New Paragraph(""))

      ' TYPE_OUTER with width 0.3 draws only the frame, with no inner lines.
      TBody.addTGrid("TYPE_OUTER", 0.3)

      Me.__Table.addTBody(TBody)
    End Sub
  End Class
End Namespace
