' Renders the on-site electricity production section: a grey titled header over a five-column body
' that mixes bold labels, value boxes and unit captions. The values come from D.Value(row, column)
' for rows 1 to 3, with at most two columns per row. Column 3 holds the unit captions next to the
' first value of rows 2 and 3.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Enumerators
Imports PdfGenerator.Travelers

Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
  Public Class Osvetlenie03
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
      THeader.addTRow(New Properties.TextSize(11), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#B7BBBD"), "NARROW")
      THeader.addTCell(New Paragraph("<b>" + "Elektrická energia vyrobená na mieste" + "</b>", New Properties.ColorFore("#000000")))
      THeader.addTGrid("TYPE_OUTER", 0.3)
      Me.__Table.addTHeader(THeader)

      Dim TBody As New Tables.TBody()

      ' 133 + 45 + 80 + 144 + 79 = 481, the same total as the single header column.
      TBody.addTColumn(133)
      TBody.addTColumn(45)
      TBody.addTColumn(80)
      TBody.addTColumn(144)
      TBody.addTColumn(79)

      TBody.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
      TBody.addTCell(New Paragraph("<b>" + "Spôsob výroby elektriny:" + "</b>"))
      ' MergeColumns(2) makes this box span columns 2 and 3. Row 1 therefore fills all five
      ' columns with four cells: label, merged box, label, box.
      TBody.addTCell(New TextBox(D.Value(1, 1), 10), New Properties.MergeColumns(2))
      TBody.addTCell(New Paragraph("<b>" + "Typ:" + "</b>"))
      TBody.addTCell(New TextBox(D.Value(1, 2), 10))

      TBody.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
      TBody.addTCell(New Paragraph("<b>" + "Plocha (panela, turbíny):" + "</b>"))
      TBody.addTCell(New TextBox(D.Value(2, 1), 10))
      ' The superscript markup renders the unit as m² in the narrow third column, right after the
      ' area value.
      TBody.addTCell(New Paragraph("m<sup>2</sup>"))
      TBody.addTCell(New Paragraph("<b>" + "Celkový inštalovaný výkon vo W:" + "</b>"))
      TBody.addTCell(New TextBox(D.Value(2, 2), 10))

      TBody.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
      TBody.addTCell(New Paragraph("<b>" + "Množstvo vyrobenej elektriny:" + "</b>"))
      TBody.addTCell(New TextBox(D.Value(3, 1), 10))
      TBody.addTCell(New Paragraph("kWh/a"))
      ' Row 3 has a single value, so two empty paragraphs pad it out to five cells.
      TBody.addTCell(New Paragraph(""))
      TBody.addTCell(New Paragraph(""))

      TBody.addTGrid("TYPE_OUTER", 0.3)

      Me.__Table.addTBody(TBody)
    End Sub
  End Class
End Namespace
