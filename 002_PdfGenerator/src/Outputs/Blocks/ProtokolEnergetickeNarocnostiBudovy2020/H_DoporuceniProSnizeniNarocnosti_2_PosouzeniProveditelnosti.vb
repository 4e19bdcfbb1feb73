' Builds the section assessing whether alternative energy supply systems are feasible. It consists
' of a fixed heading with an explanatory note and a table whose four rows, grouped under KROK 4,
' each cover one alternative system. init clears the inherited paragraph list and then sets the
' inherited __Heading and __Table fields through addHeading and addTable, replacing any earlier
' content. The data rows play two roles. Rows 1 to 4 give three feasibility ratings per system in
' columns 1 to 3. Rows from 5 onward carry free-text proposal lines in column 1, split into four
' descriptions by marker rows.
#Region "H_DoporuceniProSnizeniNarocnosti_2_PosouzeniProveditelnosti"
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

  Public Class H_DoporuceniProSnizeniNarocnosti_2_PosouzeniProveditelnosti
    Inherits Block

    Sub New()
    End Sub

    Public Overrides Sub init(D As Dataa.Data)
      Me.__Paragraphs.Clear()
      addHeading()
      addTable(D)
    End Sub


    ''' <summary>
    ''' Takes no data. The bold title header gets a 1.3 outer frame, and the italic note under it
    ''' gets a 0.3 frame plus a 1.3 horizontal rule.
    ''' </summary>
    Private Sub addHeading()
      Me.__Heading = New Contents.Tables.Table

      Dim TH As New PdfGenerator.Contents.Tables.THeader
      TH.addTColumn(520) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
      TH.addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("left"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
      TH.addTCell(New PdfGenerator.Contents.Paragraph("<b>POSOUZENÍ PROVEDITELNOSTI ALTERNATIVNÍCH SYSTÉMŮ DODÁVEK ENERGIE</b>"), New PdfGenerator.Properties.TextPadding(3, 3, 3, 3))
      TH.addTGrid("TYPE_OUTER", 1.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
      Me.__Heading.addTHeader(TH)

      Dim TB As New PdfGenerator.Contents.Tables.TBody
      TB.addTColumn(520) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
      TB.addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("left"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
      TB.addTCell(New PdfGenerator.Contents.Paragraph("<i>Hodnocení alternativních systémů dodávek energie je provedeno na stavu budovy po realizaci navržených kroků 1-3, tedy po snížení celkové dodané energie.</i>"))
      TB.addTGrid("TYPE_OUTER", 0.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
      TB.addTGrid("TYPE_HORIZONTAL", 1.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"), 0)
      Me.__Heading.addTBody(TB)

    End Sub


    ''' <summary>
    ''' In the header, the system name spans two columns and two rows, and Popis návrhu spans both
    ''' rows. Proveditelnost spans the three rating columns and is split into Technická, Ekonomická
    ''' and Ekologická in the second row.
    ''' </summary>
    Private Sub addTable(D As PdfGenerator.Dataa.Data)
      Me.__Table = New Contents.Tables.Table

      Dim TH As New PdfGenerator.Contents.Tables.THeader
      ' Widths sum to 520 (52 + 104 + 52 + 52 + 52 + 208), the same as the heading's single
      ' column; the body repeats them one for one.
      TH.addTColumn(52) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
      TH.addTColumn(104) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
      TH.addTColumn(52) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
      TH.addTColumn(52) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
      TH.addTColumn(52) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
      TH.addTColumn(208) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
      TH.addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("left"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
      TH.addTCell(New PdfGenerator.Contents.Paragraph("<b>Alternativní systém dodávky energie</b>"), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeColumns(2), New PdfGenerator.Properties.MergeRows(2))
      TH.addTCell(New PdfGenerator.Contents.Paragraph("<b>Proveditelnost</b>", New PdfGenerator.Properties.AlignHorizontal("center")), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeColumns(3))
      TH.addTCell(New PdfGenerator.Contents.Paragraph("<b>Popis návrhu</b>"), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(2))
      TH.addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("center"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
      ' Columns 1-2 are covered by the merged system-name cell, so the sub-headings start at
      ' column 3.
      TH.moveToTColumn(3)
      TH.addTCell(New PdfGenerator.Contents.Paragraph("<b>Technická</b>"), New PdfGenerator.Properties.AlignVertical("middle"))
      TH.addTCell(New PdfGenerator.Contents.Paragraph("<b>Ekonomická</b>"), New PdfGenerator.Properties.AlignVertical("middle"))
      TH.addTCell(New PdfGenerator.Contents.Paragraph("<b>Ekologická</b>"), New PdfGenerator.Properties.AlignVertical("middle"))
      TH.addTGrid("TYPE_INNER", 0.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
      TH.addTGrid("TYPE_OUTER", 0.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
      Me.__Table.addTHeader(TH)

      ' Holds four slots, one per body row in order: local renewable systems, combined heat and
      ' power, district heating and heat pumps. Each slot starts empty so the loop below can tell
      ' a slot's first line from a follow-on line.
      Dim PopisNavrhu As New List(Of String)
      PopisNavrhu.Add(String.Empty)
      PopisNavrhu.Add(String.Empty)
      PopisNavrhu.Add(String.Empty)
      PopisNavrhu.Add(String.Empty)

      ' Row 5 is copied straight into slot 0 and is not compared with the marker. Scanning for
      ' markers starts at row 6.
      PopisNavrhu(0) = D.Value(5, 1)

      ' j is the slot currently receiving lines; it only ever grows, so descriptions are filled
      ' strictly in row order.
      Dim j As Integer = 0
      For i As Integer = 6 To D.Count()

        ' A row equal to the marker string advances to the next slot and contributes no text. The
        ' data must hold at most three markers, because only slots 0-3 exist. Example: rows 5-9 =
        ' a, b, marker, c, d gives slot 0 = a, newline, b and slot 1 = c, newline, d, while slots
        ' 2 and 3 stay empty.
        If D.Value(i, 1) = "#!#%#!#" Then
          j += 1
        Else
          ' An empty slot takes the line as it is, so no description begins with a newline. An
          ' empty line added to an empty slot leaves it empty, and the next line then becomes its
          ' first line.
          If PopisNavrhu(j) = String.Empty Then
            PopisNavrhu(j) = D.Value(i, 1)
          Else
            PopisNavrhu(j) = PopisNavrhu(j) + System.Environment.NewLine + D.Value(i, 1)
          End If
        End If
      Next

      ' Same six widths as the header, so body cells align with their headings.
      Dim TB As New PdfGenerator.Contents.Tables.TBody
      TB.addTColumn(52) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
      TB.addTColumn(104) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
      TB.addTColumn(52) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
      TB.addTColumn(52) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
      TB.addTColumn(52) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
      TB.addTColumn(208) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
      TB.addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("left"))
      ' KROK 4 spans the four system rows in column 1 and, like the row labels, gets the grey
      ' header background. Rating and description cells keep the default background.
      TB.addTCell(New PdfGenerator.Contents.Paragraph("<b>KROK 4</b>", New PdfGenerator.Properties.AlignHorizontal("center")), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(4), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
      TB.addTCell(New PdfGenerator.Contents.Paragraph("<b>Místní systémy využívající energie z OZE</b>"), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
      TB.addTCell(New PdfGenerator.Contents.TextBox(D.Value(1, 1), New PdfGenerator.Properties.AlignHorizontal("center")), New PdfGenerator.Properties.AlignVertical("middle"))
      TB.addTCell(New PdfGenerator.Contents.TextBox(D.Value(1, 2), New PdfGenerator.Properties.AlignHorizontal("center")), New PdfGenerator.Properties.AlignVertical("middle"))
      TB.addTCell(New PdfGenerator.Contents.TextBox(D.Value(1, 3), New PdfGenerator.Properties.AlignHorizontal("center")), New PdfGenerator.Properties.AlignVertical("middle"))
      ' Body row r reads D.Value(r, 1) to D.Value(r, 3) for its three ratings and PopisNavrhu(r -
      ' 1) for its description, which is set in a multiline box at text size 7.
      TB.addTCell(New PdfGenerator.Contents.TextBoxMultiline(PopisNavrhu(0), New PdfGenerator.Properties.TextSize(7), 40))
      TB.addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("left"))
      ' Column 1 is still covered by the KROK 4 cell from the first row, so each later row starts
      ' at column 2.
      TB.moveToTColumn(2)
      TB.addTCell(New PdfGenerator.Contents.Paragraph("<b>Kombinovaná výroba elektřiny a tepla</b>"), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
      TB.addTCell(New PdfGenerator.Contents.TextBox(D.Value(2, 1), New PdfGenerator.Properties.AlignHorizontal("center")), New PdfGenerator.Properties.AlignVertical("middle"))
      TB.addTCell(New PdfGenerator.Contents.TextBox(D.Value(2, 2), New PdfGenerator.Properties.AlignHorizontal("center")), New PdfGenerator.Properties.AlignVertical("middle"))
      TB.addTCell(New PdfGenerator.Contents.TextBox(D.Value(2, 3), New PdfGenerator.Properties.AlignHorizontal("center")), New PdfGenerator.Properties.AlignVertical("middle"))
      TB.addTCell(New PdfGenerator.Contents.TextBoxMultiline(PopisNavrhu(1), New PdfGenerator.Properties.TextSize(7), 40))
      TB.addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("left"))
      TB.moveToTColumn(2)
      TB.addTCell(New PdfGenerator.Contents.Paragraph("<b>Soustava zásobování tepelnou energií</b>"), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
      TB.addTCell(New PdfGenerator.Contents.TextBox(D.Value(3, 1), New PdfGenerator.Properties.AlignHorizontal("center")), New PdfGenerator.Properties.AlignVertical("middle"))
      TB.addTCell(New PdfGenerator.Contents.TextBox(D.Value(3, 2), New PdfGenerator.Properties.AlignHorizontal("center")), New PdfGenerator.Properties.AlignVertical("middle"))
      TB.addTCell(New PdfGenerator.Contents.TextBox(D.Value(3, 3), New PdfGenerator.Properties.AlignHorizontal("center")), New PdfGenerator.Properties.AlignVertical("middle"))
      TB.addTCell(New PdfGenerator.Contents.TextBoxMultiline(PopisNavrhu(2), New PdfGenerator.Properties.TextSize(7), 40))
      TB.addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("left"))
      TB.moveToTColumn(2)
      TB.addTCell(New PdfGenerator.Contents.Paragraph("<b>Tepelná čerpadla</b>"), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
      TB.addTCell(New PdfGenerator.Contents.TextBox(D.Value(4, 1), New PdfGenerator.Properties.AlignHorizontal("center")), New PdfGenerator.Properties.AlignVertical("middle"))
      TB.addTCell(New PdfGenerator.Contents.TextBox(D.Value(4, 2), New PdfGenerator.Properties.AlignHorizontal("center")), New PdfGenerator.Properties.AlignVertical("middle"))
      TB.addTCell(New PdfGenerator.Contents.TextBox(D.Value(4, 3), New PdfGenerator.Properties.AlignHorizontal("center")), New PdfGenerator.Properties.AlignVertical("middle"))
      TB.addTCell(New PdfGenerator.Contents.TextBoxMultiline(PopisNavrhu(3), New PdfGenerator.Properties.TextSize(7), 40))
      ' The grids are added after all four rows, so the inner lines and outer frame cover the
      ' whole body.
      TB.addTGrid("TYPE_INNER", 0.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
      TB.addTGrid("TYPE_OUTER", 0.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
      Me.__Table.addTBody(TB)
    End Sub


  End Class

End Namespace
#End Region ' H_DoporuceniProSnizeniNarocnosti_2_PosouzeniProveditelnosti
