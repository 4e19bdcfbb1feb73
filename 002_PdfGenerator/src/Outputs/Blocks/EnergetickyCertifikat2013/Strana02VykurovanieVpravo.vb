' Builds a results table for heating: a one-column caption header over two bodies of label/value
' rows, with every value taken from D.Value. The first body shows the heating energy need, the
' requirement, whether the requirement is met, and the heat need for a degree-day count read from
' the data. The second body repeats the requirement and pass/fail check for the heat need at a
' fixed 3422 K.day. init builds only the table, so no text sits above it.
Imports PdfGenerator.Contents
Imports PdfGenerator.Properties
Imports PdfGenerator.Contents.Tables

Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013

Public Class Strana02VykurovanieVpravo : Inherits Block
  Public Sub New()
  End Sub

  ''' <summary>
  ''' Clearing Paragraphs leaves the block with no paragraphs, and running init again rebuilds the
  ''' table instead of appending to it.
  ''' </summary>
  Public Overrides Sub init(ByVal D As Dataa.Data)
    Paragraphs.Clear()

    Me.addTable(D)
  End Sub

  Private Sub addTable(ByVal D As Dataa.Data)
    __Table = New Tables.Table()

    Dim C As Contents.Tables.THeader = New Contents.Tables.THeader()
    ' The header width of 295 equals 235 + 60, the two body columns, so the caption spans both the
    ' label and value columns.
    C.addTColumn(295)
    C.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
    C.addTCell(New Paragraph("<b>Výsledek hodnotenia:</b>"))
    C.addTGrid("TYPE_OUTER", 0.3)

    Table.addTHeader(C)

    Dim J As Contents.Tables.TBody = New Contents.Tables.TBody()
    With J
      .addTColumn(235)
      .addTColumn(60)
      .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
      .addTCell(New Paragraph("<b>Potreba energie na vykurovanie v kWh/(m<sup>2</sup>.a):</b>"))
      .addTCell(New Paragraph(D.Value(1, 1)))
      .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
      .addTCell(New Paragraph("Požiadavka"))
      .addTCell(New Paragraph(D.Value(2, 1)))
      .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
      .addTCell(New Paragraph("<b>Spľňa požiadavku</b> (áno / nie):"))
      .addTCell(New Paragraph(D.Value(3, 1)))
      .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
      ' Row 4 reads two data columns: D.Value(4, 1) is placed inside the label as the degree-day
      ' count, and D.Value(4, 2) is the value. For example, "3422" gives a label ending "pre 3422
      ' K.deň:".
      .addTCell(New Paragraph("Potreba tepla na vykurovanie kWh/(m<sup>2</sup>.a) pre " + D.Value(4, 1) + " K.deň:"))
      .addTCell(New Paragraph(D.Value(4, 2)))
      ' Horizontal rules are requested at indexes 0 to 4, one more than the four rows, each with
      ' the index list {1}. Index 2 gets width 0.3 and the others get 1.3.
      .addTGrid("TYPE_HORIZONTAL", 1.3, 0, New List(Of Integer)(New Integer() {1}))
      .addTGrid("TYPE_HORIZONTAL", 1.3, 1, New List(Of Integer)(New Integer() {1}))
      .addTGrid("TYPE_HORIZONTAL", 0.3, 2, New List(Of Integer)(New Integer() {1}))
      .addTGrid("TYPE_HORIZONTAL", 1.3, 3, New List(Of Integer)(New Integer() {1}))
      .addTGrid("TYPE_HORIZONTAL", 1.3, 4, New List(Of Integer)(New Integer() {1}))

      ' A thin 0.3 vertical rule at index 1 is followed by 1.3 rules at indexes 1 and 2, each
      ' limited to the list {2, 3}.
      .addTGrid("TYPE_VERTICAL", 0.3, 1)
      .addTGrid("TYPE_VERTICAL", 1.3, 1, New List(Of Integer)(New Integer() {2, 3}))
      .addTGrid("TYPE_VERTICAL", 1.3, 2, New List(Of Integer)(New Integer() {2, 3}))

      .addTGrid("TYPE_OUTER", 0.3)
    End With

    Table.addTBody(J)

    ' J is reassigned only after the first body has been added to the table, so the second body is
    ' a separate object with its own columns and grid.
    J = New Contents.Tables.TBody()
    With J
      .addTColumn(235)
      .addTColumn(60)
      .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
      ' The second body reads data rows 5 to 7, one value column each. Its heat-need label states
      ' 3422 K.day directly rather than reading it from the data.
      .addTCell(New Paragraph("<b>Potreba tepla na vykurovanie v kWh/(m<sup>2</sup>.a)</b> (3422 K.deň):"))
      .addTCell(New Paragraph(D.Value(5, 1)))
      .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
      .addTCell(New Paragraph("Požiadavka podľa STN 73 0540-2 - Energetické kritérium:"))
      .addTCell(New Paragraph(D.Value(6, 1)))
      .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
      .addTCell(New Paragraph("<b>Spľňa požiadavku</b> (áno / nie):"))
      .addTCell(New Paragraph(D.Value(7, 1)))
      ' The rule pattern repeats the first body's, with horizontal indexes 0 to 2 for its three
      ' rows.
      .addTGrid("TYPE_HORIZONTAL", 1.3, 0, New List(Of Integer)(New Integer() {1}))
      .addTGrid("TYPE_HORIZONTAL", 1.3, 1, New List(Of Integer)(New Integer() {1}))
      .addTGrid("TYPE_HORIZONTAL", 0.3, 2, New List(Of Integer)(New Integer() {1}))

      .addTGrid("TYPE_VERTICAL", 0.3, 1)
      .addTGrid("TYPE_VERTICAL", 1.3, 1, New List(Of Integer)(New Integer() {2, 3}))
      .addTGrid("TYPE_VERTICAL", 1.3, 2, New List(Of Integer)(New Integer() {2, 3}))

      .addTGrid("TYPE_OUTER", 0.3)
    End With

    Table.addTBody(J)
  End Sub
End Class

End Namespace
