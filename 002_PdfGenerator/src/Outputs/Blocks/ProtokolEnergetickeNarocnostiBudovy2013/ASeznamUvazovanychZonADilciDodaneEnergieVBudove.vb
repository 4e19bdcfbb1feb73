' Builds the heading and table for section a) of the building energy performance protocol: the
' rated building or zone against each delivered-energy item. init clears the inherited paragraph
' list and then calls addParagraphs and addTable in that order. addTable fills the inherited
' __Table with a two-row header and a body whose nine column widths match the header. The body
' holds one row per record in D: a name, then eight check boxes.
Imports PdfGenerator.Dataa
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013
  Public Class ASeznamUvazovanychZonADilciDodaneEnergieVBudove
    Inherits Block

    ''' <summary>
    ''' Clearing first means a second init call rebuilds the headings instead of appending
    ''' duplicates.
    ''' </summary>
    Public Overrides Sub init(ByVal D As Data)
      __Paragraphs.Clear()

      addParagraphs(D)
      addTable(D)
    End Sub

    Private Sub addParagraphs(ByVal D As Data)
      __Paragraphs.Add(New Paragraph("<b><u>Energetická náročnost hodnocené budovy</u></b>", New TextSize(13), New AlignHorizontal("left")))
      __Paragraphs.Add(New Paragraph("<b>a) seznam uvažovaných zón a dílčí dodané energie v budově</b>", New TextSize(12), New AlignHorizontal("left")))
    End Sub

    Private Sub addTable(ByVal D As Data)
      __Table = New Tables.Table

      Dim tHeader As New THeader
      ' These nine widths are repeated exactly in the body below, so header and body columns line
      ' up.
      tHeader.addTColumn(83)
      tHeader.addTColumn(61)
      tHeader.addTColumn(60)
      tHeader.addTColumn(37)
      tHeader.addTColumn(37)
      tHeader.addTColumn(54)
      tHeader.addTColumn(57)
      tHeader.addTColumn(46)
      tHeader.addTColumn(46)
      ' First header row: cells with MergeRows(2) fill both header rows, and each MergeColumns(2)
      ' cell spans two columns, so these seven cells cover all nine columns.
      tHeader.addTRow(New TextSize(10), New AlignHorizontal("center"), New AlignVertical("top"), New ColorBack("#F0F0F0"))
      tHeader.addTCell(New Paragraph("<b>Hodnocená<br>budova/zóna</b>"), New MergeRows(2))
      tHeader.addTCell(New Paragraph("<b>Vytápění<br>EP<sub>H</sub></b>"), New MergeRows(2))
      tHeader.addTCell(New Paragraph("<b>Chlazení<br>EP<sub>C</sub></b>"), New MergeRows(2))
      tHeader.addTCell(New Paragraph("<b>Nucené<br>větrání<br>EP<sub>F</sub></b>"), New MergeColumns(2))
      tHeader.addTCell(New Paragraph("<b>Příprava<br>teplé<br>vody<br>EP<sub>W</sub></b>"), New MergeRows(2))
      tHeader.addTCell(New Paragraph("<b>Osvětlení<br>EP<sub>L</sub></b>"), New MergeRows(2))
      tHeader.addTCell(New Paragraph("<b>Výroba z OZE<br>nebo<br>kombinované<br>výroby elektřiny<br>a tepla</b>"), New MergeColumns(2))
      ' The second header row only fills the slots under the two column-merged headings.
      tHeader.addTRow(New TextSize(10), New AlignHorizontal("center"), New ColorBack("#F0F0F0"), 70)
      ' Columns 1–3 are already taken by row-spanning cells, so the cursor jumps to 4, the first
      ' ventilation subcolumn; moving to 8 then skips columns 6–7.
      tHeader.moveToTColumn(4)
      tHeader.addTCell(New ParagraphVertical("Bez úpravy<br>vlhčení"))
      tHeader.addTCell(New ParagraphVertical("S úpravou<br>vlhčením"))
      tHeader.moveToTColumn(8)
      tHeader.addTCell(New ParagraphVertical("Pro budovu"))
      tHeader.addTCell(New ParagraphVertical("Pro budovu i<br>dodávku mimo<br>budovu"))
      tHeader.addTGrid("TYPE_INNER", 0.3F)
      tHeader.addTGrid("TYPE_OUTER", 1.3F)
      __Table.addTHeader(tHeader)

      Dim tBody As New TBody()
      With tBody
        .addTColumn(83)
        .addTColumn(61)
        .addTColumn(60)
        .addTColumn(37)
        .addTColumn(37)
        .addTColumn(54)
        .addTColumn(57)
        .addTColumn(46)
        .addTColumn(46)

        ' D is read with 1-based row and column indexes. A count of zero adds no body rows. Field
        ' 1 becomes the left-aligned name, and fields 2–9 become check boxes matching header
        ' columns 2–9 in order.
        For i As Integer = 1 To CInt(D.Count())
          .addTRow(New TextSize(9), New AlignHorizontal("center"))
          .addTCell(New Paragraph(CStr(D.Value(i, 1)), New AlignHorizontal("left")))
          .addTCell(New CheckBox(CStr(D.Value(i, 2))))
          .addTCell(New CheckBox(CStr(D.Value(i, 3))))
          .addTCell(New CheckBox(CStr(D.Value(i, 4))))
          .addTCell(New CheckBox(CStr(D.Value(i, 5))))
          .addTCell(New CheckBox(CStr(D.Value(i, 6))))
          .addTCell(New CheckBox(CStr(D.Value(i, 7))))
          .addTCell(New CheckBox(CStr(D.Value(i, 8))))
          .addTCell(New CheckBox(CStr(D.Value(i, 9))))
        Next
        ' Thin inner lines and a thicker outer border, matching the header grid.
        .addTGrid("TYPE_INNER", 0.3F)
        .addTGrid("TYPE_OUTER", 1.3F)
      End With
      __Table.addTBody(tBody)
    End Sub
  End Class
End Namespace
