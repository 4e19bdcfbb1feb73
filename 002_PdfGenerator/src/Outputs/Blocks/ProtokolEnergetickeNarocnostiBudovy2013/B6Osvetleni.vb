' Builds section b.6) of the protocol: a lighting table per rated building or zone. init clears
' the inherited paragraphs, adds the heading, then builds __Table. The table has a two-row header
' with units, then one body row per record in D. A record whose first field is the
' reference-building marker produces a separate body, which is added to the table straight away.
' The main body is added only after the loop.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties
Imports PdfGenerator.Dataa

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013
  Public Class B6Osvetleni
    Inherits Block

    Public Overrides Sub init(ByVal D As Data)
      __Paragraphs.Clear()
      addParagraphs(D)
      addTable(D)
    End Sub

    Private Sub addParagraphs(ByVal D As Data)
      __Paragraphs.Add(New Paragraph("<b>b.6) osvětlení</b>", New TextSize(12), New AlignHorizontal("left")))
    End Sub

    Private Sub addTable(ByVal D As Data)
      __Table = New Tables.Table()
      __Table.rowsMin = 3

      Dim tHeader As New THeader()
      tHeader.addTColumn(105)
      tHeader.addTColumn(80)
      tHeader.addTColumn(70)
      tHeader.addTColumn(94)
      tHeader.addTColumn(132)
      tHeader.addTRow(New TextSize(10), New AlignHorizontal("center"), New AlignVertical("top"), New ColorBack("#F0F0F0"))
      ' This cell spans both header rows, so the second row holds only the unit labels.
      tHeader.addTCell(New Paragraph("<b>Hodnocená<br>budova/zóna</b>"), New AlignVertical("middle"), New MergeRows(2))
      tHeader.addTCell(New Paragraph("<b>Typ<br>osvětlovací<br>soustavy</b>"))
      tHeader.addTCell(New Paragraph("<b>Pokrytí dílčí<br>potřeby<br>energie na<br>osvětlení</b>"))
      tHeader.addTCell(New Paragraph("<b>Celkový<br>elektrický příkon<br>osvětlení budovy</b>"))
      tHeader.addTCell(New Paragraph("<b>Průměrný měrný příkon<br>pro osvětlení vztažený<br>k osvětlenosti zóny<br>p<sub>L,lx</sub></b>"))
      tHeader.addTRow(New TextSize(10), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
      ' Column 1 is covered by the merged cell, so the units start at column 2, one under each
      ' heading.
      tHeader.moveToTColumn(2)
      tHeader.addTCell(New Paragraph("[-]"))
      tHeader.addTCell(New Paragraph("[%]"))
      tHeader.addTCell(New Paragraph("[kW]"))
      tHeader.addTCell(New Paragraph("[W/(m<sup>2</sup>.lx)]"))
      tHeader.addTGrid("TYPE_INNER", 0.3F)
      tHeader.addTGrid("TYPE_OUTER", 1.3F)
      __Table.addTHeader(tHeader)

      Dim tBody As New TBody()
      With tBody
        .addTColumn(105)
        .addTColumn(80)
        .addTColumn(70)
        .addTColumn(94)
        .addTColumn(132)


        For i As Integer = 1 To CInt(D.Count())
          ' The match is exact and whole-string, so only a first field equal to this marker takes
          ' this branch.
          If D.Value(i, 1) = "@@Referenční budova" Then

            ' This body is added to __Table immediately, but tBody is added after the loop. The
            ' reference row therefore comes before every ordinary row in the table, even rows that
            ' precede the marker in D.
            Dim tBodyTmp As New TBody()
            tBodyTmp.addTColumn(105)
            tBodyTmp.addTColumn(80)
            tBodyTmp.addTColumn(70)
            tBodyTmp.addTColumn(94)
            tBodyTmp.addTColumn(132)
            tBodyTmp.addTRow(New TextSize(10), New AlignHorizontal("center"))
            tBodyTmp.addTCell(New Paragraph("Referenční budova", New AlignHorizontal("left")))
            ' Columns 2–4 show a shaded bold x; only field 5 of the marker record is printed.
            tBodyTmp.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
            tBodyTmp.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
            tBodyTmp.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
            tBodyTmp.addTCell(New Paragraph(CStr(D.Value(i, 5)), New TextSize(9)))
            tBodyTmp.addTGrid("TYPE_INNER", 0.3F)
            tBodyTmp.addTGrid("TYPE_OUTER", 1.3F)
            __Table.addTBody(tBodyTmp)

            ' The label row spans all five columns and comes before the evaluated rows that follow
            ' it in the main body.
            .addTRow(New TextSize(10), New AlignHorizontal("left"))
            .addTCell(New Paragraph("Hodnocená budova/zóna:"), New TextPadding(3), New MergeColumns(5))
          Else
            ' Ordinary record: field 2 becomes a multiline text box, fields 3–4 become text boxes,
            ' and field 5 is plain text.
            .addTRow(New TextSize(9), New AlignHorizontal("center"))
            .addTCell(New Paragraph(CStr(D.Value(i, 1)), New AlignHorizontal("left")))
            .addTCell(New TextBoxMultiline(CStr(D.Value(i, 2)), 40))
            .addTCell(New TextBox(CStr(D.Value(i, 3))))
            .addTCell(New TextBox(CStr(D.Value(i, 4))))
            .addTCell(New Paragraph(CStr(D.Value(i, 5))))
          End If
        Next

        .addTGrid("TYPE_INNER", 0.3F)
        .addTGrid("TYPE_OUTER", 1.3F)
      End With
      ' Adding the main body last places it after any reference bodies.
      __Table.addTBody(tBody)
    End Sub
  End Class
End Namespace
