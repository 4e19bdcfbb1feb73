' Builds the humidity-treatment section of the report as two tables. The first is a one-cell
' shaded heading. The second is a nine-column grid with a four-row header and two body rows for
' each record. init clears the inherited paragraph list, then fills __Heading and __Table in turn.
' Each record's fields are read from the Data argument by record index y and field index 1 to 10.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
Public Class G_TechnickeSystemyBudovy_4_UpravaVlhkosti
  Inherits Block

  '* [Properties] ___________________________________________________________

  '* [Constructor] __________________________________________________________

  '* [Methods] ______________________________________________________________
  Public Overrides Sub init(D As Data)
    ' Empties paragraphs left by an earlier init; the two tables need no clearing, because
    ' addHeading and addTable each assign a new Table.
    Me.__Paragraphs.Clear()

    addHeading()
    addTable(D)
  End Sub

  Private Sub addHeading()
    Me.__Heading = New Table()

    '* Header
    Dim th As New THeader()
    ' The single 520-wide column equals the sum of the nine data-table widths (26 + 130 + 7 × 52 =
    ' 520), so the heading spans exactly the width of the grid below it.
    th.addTColumn(520)

    th.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
    th.addTCell(New Paragraph("<b>ÚPRAVA VLHKOSTI</b>"), New TextPadding(3, 3, 3, 3))

    th.addTGrid("TYPE_OUTER", 1.3F, New ColorGrid("#5B5C5C"))

    Me.__Heading.addTHeader(th)
  End Sub

  Private Sub addTable(D As Data)
    Me.__Table = New Table()

    '----------------------------------------------------------------------------------------------
    '* Header
    Dim th As New THeader()

    ' Header and body each declare their own column list, and the two lists are kept identical in
    ' count and width so that body cells sit under their captions.
    th.addTColumn(26) '1
    th.addTColumn(130) '2
    th.addTColumn(52) '3
    th.addTColumn(52) '4
    th.addTColumn(52) '5
    th.addTColumn(52) '6
    th.addTColumn(52) '7
    th.addTColumn(52) '8
    th.addTColumn(52) '9

    ' The header is four rows deep. In row 1, columns 1 to 4 span all four rows and columns 5 and
    ' 6 span rows 1 and 2. Odvlhčení sits over column 7 alone, and Vlhčení spans columns 8 and 9.
    th.addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
    th.addTCell(New Paragraph("<b>Ozn.</b>"), New AlignVertical("middle"), New MergeRows(4))
    th.addTCell(New Paragraph("<b>Zdroj systému úpravy vlhkosti</b>", New AlignHorizontal("left")), New AlignVertical("middle"), New MergeRows(4))
    th.addTCell(New Paragraph("<b>Účel</b>"), New AlignVertical("middle"), New MergeRows(4))
    th.addTCell(New Paragraph("<b>Palivo</b>"), New AlignVertical("middle"), New MergeRows(4))
    th.addTCell(New Paragraph("<b>Spotřeba energie na úpravu vlhkosti</b>"), New AlignVertical("middle"), New MergeRows(2))
    th.addTCell(New Paragraph("<b>Jmenovitý elektrický / tepelný příkon</b>"), New AlignVertical("middle"), New MergeRows(2))
    th.addTCell(New Paragraph("<b>Odvlhčení</b>"), New AlignVertical("middle"))
    th.addTCell(New Paragraph("<b>Vlhčení</b>"), New AlignVertical("middle"), New MergeColumns(2))

    th.addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#F0F0F0"), 25)
    ' Row 2 resumes at column 7 because columns 1 to 6 are still covered by row-1 merges; its
    ' three efficiency captions each span rows 2 and 3.
    th.moveToTColumn(7)
    th.addTCell(New Paragraph("<b>Průměrná sezónní účinnost odvlhčení</b>"), New AlignVertical("middle"), New MergeRows(2))
    th.addTCell(New Paragraph("<b>Průměrná sezónní účinnost ZZV</b>"), New AlignVertical("middle"), New MergeRows(2))
    th.addTCell(New Paragraph("<b>Průměrná sezónní účinnost  vlhčení</b>"), New AlignVertical("middle"), New MergeRows(2))

    th.addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
    ' Row 3 resumes at column 5. MWh/rok spans rows 3 and 4, and column 6 gets the first of two kW
    ' units, matching the electrical / thermal split in its caption.
    th.moveToTColumn(5)
    th.addTCell(New Paragraph("MWh/rok"), New MergeRows(2))
    th.addTCell(New Paragraph("kW"))

    th.addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
    ' Row 4 resumes at column 6 because column 5 is still merged from row 3; the three % units
    ' land under columns 7 to 9.
    th.moveToTColumn(6)
    th.addTCell(New Paragraph("kW"))
    th.addTCell(New Paragraph("%"))
    th.addTCell(New Paragraph("%"))
    th.addTCell(New Paragraph("%"))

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
      .addTColumn(52) '6
      .addTColumn(52) '7
      .addTColumn(52) '8
      .addTColumn(52) '9

      ' Each record produces two body rows; when D.Count is 0 the loop never runs and only the
      ' header is drawn.
      For y As Integer = 1 To D.Count

        .addTRow(New TextSize(8), New AlignHorizontal("center"), 20)
        ' Columns 1 to 5 and 7 to 9 span both rows of the record, so column 6 is the only one
        ' split in two.
        .addTCell(New Paragraph(D.Value(y, 1), New AlignHorizontal("center")), New AlignVertical("middle"), New MergeRows(2))
        .addTCell(New TextBox(D.Value(y, 2), New AlignHorizontal("left")), New AlignVertical("middle"), New MergeRows(2))
        .addTCell(New Paragraph(D.Value(y, 3), New AlignHorizontal("center")), New AlignVertical("middle"), New MergeRows(2))

        ' Fuel text of 30 or more characters is drawn at size 6 and aligned to the top of its
        ' two-row cell; shorter text is centred vertically.
        If D.Value(y, 4).length < 30 Then
          .addTCell(New Paragraph(D.Value(y, 4)), New AlignVertical("middle"), New MergeRows(2))
        Else
          .addTCell(New Paragraph(D.Value(y, 4), New TextSize(6)), New AlignVertical("top"), New MergeRows(2))
        End If

        .addTCell(New Paragraph(D.Value(y, 5)), New AlignVertical("middle"), New MergeRows(2))
        ' Column 6 shows field 7 in the upper row and field 6 in the lower row, so the upper value
        ' pairs with the first kW unit in the header.
        .addTCell(New Paragraph(D.Value(y, 7)), New AlignVertical("middle"))
        .addTCell(New Paragraph(D.Value(y, 8)), New AlignVertical("middle"), New MergeRows(2))
        .addTCell(New Paragraph(D.Value(y, 9)), New AlignVertical("middle"), New MergeRows(2))
        .addTCell(New Paragraph(D.Value(y, 10)), New AlignVertical("middle"), New MergeRows(2))

        .addTRow(New TextSize(8), New AlignHorizontal("center"), 20, True)
        ' Jumps straight to column 6 because every other column of this record is merged from the
        ' row above.
        .moveToTColumn(6)
        .addTCell(New Paragraph(D.Value(y, 6)), New AlignVertical("middle"))

      Next

      .addTGrid("TYPE_INNER", 0.3F, New ColorGrid("#5B5C5C"))
      .addTGrid("TYPE_OUTER", 0.3F, New ColorGrid("#5B5C5C"))

    End With

    Me.__Table.addTBody(tb)

  End Sub
End Class
End Namespace
