' Builds the table for hot-water preparation inside the building: a ten-column grid with a
' four-row header and two body rows for each record, reading fields 1 to 11 of each record from
' the Data argument. init clears the inherited paragraphs and then fills only __Table, so unlike
' the humidity block no heading table is created. The column widths still total 520, the same as
' the humidity block.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
Public Class G_TechnickeSystemyBudovy_5b_PripravaTepleVodyUvnitr
  Inherits Block

  '* [Properties] ___________________________________________________________

  '* [Constructor] __________________________________________________________

  '* [Methods] ______________________________________________________________
  Public Overrides Sub init(D As Data)
    ' Empties paragraphs left by an earlier init; the table itself is replaced with a new instance
    ' in addTable.
    Me.__Paragraphs.Clear()
    addTable(D)
  End Sub

  Private Sub addTable(D As Data)
    Me.__Table = New Table()

    '----------------------------------------------------------------------------------------------
    '* Header
    Dim th As New THeader()

    ' Columns 6 and 7 are half width (26) because they share one efficiency caption and hold the %
    ' and COP units side by side; the total is 26 + 130 + 3 × 52 + 2 × 26 + 3 × 52 = 520.
    th.addTColumn(26) '1
    th.addTColumn(130) '2
    th.addTColumn(52) '3
    th.addTColumn(52) '4
    th.addTColumn(52) '5
    th.addTColumn(26) '6
    th.addTColumn(26) '7
    th.addTColumn(52) '8
    th.addTColumn(52) '9
    th.addTColumn(52) '10

    th.addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
    th.addTCell(New Paragraph("<b>Ozn.</b>"), New AlignVertical("middle"), New MergeRows(4))
    th.addTCell(New Paragraph("<b>Zdroj pro přípravu teplé vody</b>", New AlignHorizontal("left")), New AlignVertical("middle"), New MergeRows(4))
    ' The grey system caption spans the eight columns 3 to 10, so this first row needs only three
    ' cells.
    th.addTCell(New Paragraph("Soustava přípravy teplé vody uvnitř budovy", New ColorFore("#808080")), New AlignVertical("middle"), New MergeColumns(8))

    th.addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#F0F0F0"), 35)
    ' Row 2 resumes under the spanning caption. Palivo spans rows 2 to 4, so it gets no unit cell,
    ' and the efficiency caption covers columns 6 and 7 across rows 2 and 3.
    th.moveToTColumn(3)
    th.addTCell(New Paragraph("<b>Celkový jmenovitý tepelný výkon</b>"), New AlignVertical("middle"), New MergeRows(2))
    th.addTCell(New Paragraph("<b>Palivo</b>"), New AlignVertical("middle"), New MergeRows(3))
    th.addTCell(New Paragraph("<b>Spotřeba energie na přípravu teplé vody v palivu</b>"), New AlignVertical("middle"), New MergeRows(2))
    th.addTCell(New Paragraph("<b>Sezónní účinnost výroby tepla</b>"), New AlignVertical("middle"), New MergeColumns(2), New MergeRows(2))
    th.addTCell(New Paragraph("<b>Sezónní účinnost distribuce a akumulace teplé vody</b>"), New AlignVertical("middle"), New MergeRows(2))
    th.addTCell(New Paragraph("<b>Sezónní potřeba teplé vody</b>"), New AlignVertical("middle"), New MergeRows(2))
    th.addTCell(New Paragraph("<b>Potřeba tepla na ohřev teplé vody</b>"), New AlignVertical("middle"))

    th.addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
    ' Only column 10 is free in row 3; every other column is covered by a merge from row 1 or 2.
    th.moveToTColumn(10)
    th.addTCell(New Paragraph("% pokrytí", New ColorFore("#808080")), New AlignVertical("middle"))

    th.addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
    ' Row 4 puts kW under column 3, skips column 4 (Palivo, still merged) and then fills columns 5
    ' to 10 in order.
    th.moveToTColumn(3)
    th.addTCell(New Paragraph("kW"))
    th.moveToTColumn(5)
    th.addTCell(New Paragraph("MWh/rok"))
    th.addTCell(New Paragraph("%"))
    th.addTCell(New Paragraph("COP"))
    th.addTCell(New Paragraph("%"))
    th.addTCell(New Paragraph("m<sup>3</sup>/rok"))
    th.addTCell(New Paragraph("MWh/rok"))

    th.addTGrid("TYPE_INNER", 0.3F, New ColorGrid("#5B5C5C"))
    th.addTGrid("TYPE_OUTER", 0.3F, New ColorGrid("#5B5C5C"))

    Me.__Table.addTHeader(th)

    '----------------------------------------------------------------------------------------------
    '* Data
    Dim tb As New TBody()

    With tb
      .addTColumn(26) '1
      .addTColumn(130) '2
      .addTColumn(52) '3
      .addTColumn(52) '4
      .addTColumn(52) '5
      .addTColumn(26) '6
      .addTColumn(26) '7
      .addTColumn(52) '8
      .addTColumn(52) '9
      .addTColumn(52) '10

      ' Each record produces two body rows; with a D.Count of 0 no body rows are added.
      For y As Integer = 1 To D.Count

        .addTRow(New TextSize(8), New AlignHorizontal("center"), 20)
        .addTCell(New Paragraph(D.Value(y, 1), New AlignHorizontal("center")), New AlignVertical("middle"), New MergeRows(2))
        .addTCell(New TextBox(D.Value(y, 2), New AlignHorizontal("left")), New AlignVertical("middle"), New MergeRows(2))
        .addTCell(New Paragraph(D.Value(y, 3)), New AlignVertical("middle"), New MergeRows(2))

        ' Fuel text of 30 or more characters drops to size 6 and aligns to the top so it fits the
        ' two-row cell; shorter text stays centred.
        If D.Value(y, 4).length < 30 Then
          .addTCell(New Paragraph(D.Value(y, 4)), New AlignVertical("middle"), New MergeRows(2))
        Else
          .addTCell(New Paragraph(D.Value(y, 4), New TextSize(6)), New AlignVertical("top"), New MergeRows(2))
        End If

        .addTCell(New Paragraph(D.Value(y, 5)), New AlignVertical("middle"), New MergeRows(2))
        .addTCell(New Paragraph(D.Value(y, 6)), New AlignVertical("middle"), New MergeRows(2))
        .addTCell(New Paragraph(D.Value(y, 7)), New AlignVertical("middle"), New MergeRows(2))
        .addTCell(New Paragraph(D.Value(y, 8)), New AlignVertical("middle"), New MergeRows(2))
        .addTCell(New Paragraph(D.Value(y, 9)), New AlignVertical("middle"), New MergeRows(2))
        ' Column 10 is the only split column: field 10, the grey coverage share under % pokrytí,
        ' fills the upper row, and field 11, the heat need in MWh/rok, fills the lower row.
        .addTCell(New Paragraph(D.Value(y, 10), New ColorFore("#808080")))

        .addTRow(New TextSize(8), New AlignHorizontal("center"), 20, True)
        ' Jumps straight to column 10 because columns 1 to 9 are merged from the row above.
        .moveToTColumn(10)
        .addTCell(New Paragraph(D.Value(y, 11)))

      Next

      ' Inner and outer grid lines use the same 0.3 weight and colour as the header, so body and
      ' header borders match.
      .addTGrid("TYPE_INNER", 0.3F, New ColorGrid("#5B5C5C"))
      .addTGrid("TYPE_OUTER", 0.3F, New ColorGrid("#5B5C5C"))

    End With

    Me.__Table.addTBody(tb)

  End Sub
End Class
End Namespace
