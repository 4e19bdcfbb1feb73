' Builds one table from three bodies with different column layouts, stacked so they read as a
' single box. Two-column rows hold the names, a six-column row holds the identification number,
' register and entry number, and a last two-column row holds the contractor's name. The values
' come from D.Value rows 1 to 4. Each body draws only chosen border lines, so together they form
' one outer frame.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Enumerators
Imports PdfGenerator.Travelers

Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
  Public Class Osvetlenie05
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

      ' Both two-column bodies total 140 + 184 = 324, and the six-column body totals 74 + 56 + 41
      ' + 56 + 41 + 56 = 324. Because the widths match, the left and right edges of all three
      ' bodies align.
      TBody.addTColumn(140)
      TBody.addTColumn(184)

      TBody.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")

      TBody.addTCell(New Paragraph("Meno a priezvisko oprávnenej osoby:"))
      TBody.addTCell(New TextBox(D.Value(1, 1), 10))

      TBody.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")

      TBody.addTCell(New Paragraph("Obchodné meno a sídlo:"))
      TBody.addTCell(New TextBox(D.Value(2, 1), 10))

      TBody.addTGrid("TYPE_HORIZONTAL", 0.3, 0)
      TBody.addTGrid("TYPE_VERTICAL", 0.3, 0)
      TBody.addTGrid("TYPE_VERTICAL", 0.3, 2)

      Me.__Table.addTBody(TBody)

      ' Reassigning TBody starts a fresh body. The previous one stays in the table because
      ' addTBody has already been called on it.
      TBody = New Tables.TBody()

      TBody.addTColumn(74)
      TBody.addTColumn(56)
      TBody.addTColumn(41)
      TBody.addTColumn(56)
      TBody.addTColumn(41)
      TBody.addTColumn(56)

      TBody.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")

      TBody.addTCell(New Paragraph("Identifikačné číslo:"))
      TBody.addTCell(New TextBox(D.Value(3, 1), 10))
      TBody.addTCell(New Paragraph("Register:"))
      TBody.addTCell(New TextBox(D.Value(3, 2), 10))
      TBody.addTCell(New Paragraph("č. zápisu:"))
      TBody.addTCell(New TextBox(D.Value(3, 3), 10))

      TBody.addTGrid("TYPE_VERTICAL", 0.3, 0)
      TBody.addTGrid("TYPE_VERTICAL", 0.3, 6)

      Me.__Table.addTBody(TBody)

      TBody = New Tables.TBody()

      TBody.addTColumn(140)
      TBody.addTColumn(184)

      TBody.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")

      TBody.addTCell(New Paragraph("Meno a priezvisko zhotoviteľa:"))
      TBody.addTCell(New TextBox(D.Value(4, 1), 10))

      TBody.addTGrid("TYPE_HORIZONTAL", 0.3, 1)
      TBody.addTGrid("TYPE_VERTICAL", 0.3, 0)
      TBody.addTGrid("TYPE_VERTICAL", 0.3, 2)

      Me.__Table.addTBody(TBody)
    End Sub
  End Class
End Namespace
