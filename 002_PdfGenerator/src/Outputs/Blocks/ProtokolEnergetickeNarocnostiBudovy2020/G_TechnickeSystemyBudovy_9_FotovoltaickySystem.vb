' Builds the photovoltaic-system section of the building energy performance protocol as two
' tables: a fixed heading with a note, and a data table with one two-row entry per system row in
' the supplied data. init is the entry point. It empties the inherited paragraph list and then
' fills the inherited __Heading and __Table fields through addHeading and addTable. Both fields
' get new Table objects, so every call replaces whatever they held before. The heading and the
' data table share a total width of 520, so their edges line up.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

#Region "G_TechnickeSystemyBudovy_9_FotovoltaickySystem"
  Public Class G_TechnickeSystemyBudovy_9_FotovoltaickySystem
    Inherits Block

    Sub New()
    End Sub

    ''' <summary>
    ''' Nothing is added back to __Paragraphs after clearing it; this block's output lives only in
    ''' the two table fields set by the calls below.
    ''' </summary>
    Public Overrides Sub init(D As Dataa.Data)
      Me.__Paragraphs.Clear()
      addHeading()
      addTable(D)
    End Sub

    ''' <summary>
    ''' Takes no data, so the heading is identical in every document. The title header gets a 1.3
    ''' outer frame, while the italic note below gets a 0.3 frame plus a 1.3 horizontal rule, which
    ''' sets the title apart from the note.
    ''' </summary>
    Private Sub addHeading()
      Me.__Heading = New Contents.Tables.Table

      Dim TH As New PdfGenerator.Contents.Tables.THeader
      TH.addTColumn(520) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
      TH.addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("left"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
      TH.addTCell(New PdfGenerator.Contents.Paragraph("<b>FOTOVOLTAICKÝ SYSTÉM</b>"), New PdfGenerator.Properties.TextPadding(3, 3, 3, 3))
      TH.addTGrid("TYPE_OUTER", 1.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
      Me.__Heading.addTHeader(TH)

      Dim TB As New PdfGenerator.Contents.Tables.TBody
      TB.addTColumn(520) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
      TB.addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("left"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
      TB.addTCell(New PdfGenerator.Contents.Paragraph("<i>V průkazu je prováděn pouze bilanční výpočet výroby tepla a elektřiny v souladu s vyhláškou pro účely stanovení neobnovitelné primární energie. Výpočet využití energie pro vlastní spotřebu není relevantní (nejsou obsaženy spotřebiče a technologie).</i>"))
      TB.addTGrid("TYPE_OUTER", 0.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
      TB.addTGrid("TYPE_HORIZONTAL", 1.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"), 0)
      Me.__Heading.addTBody(TB)
    End Sub

    ''' <summary>
    ''' The header is four rows deep because the units are split over two rows. The upper unit row
    ''' holds the unit of the first value of each pair (m2, kWp, typ) and the lower row holds the
    ''' second (ks, %, kWh). Columns whose value has a single unit span both unit rows.
    ''' </summary>
    Private Sub addTable(D As PdfGenerator.Dataa.Data)
      Me.__Table = New Contents.Tables.Table

      Dim TH As New PdfGenerator.Contents.Tables.THeader
      ' The nine widths sum to 520 (26 + 130 + 7 × 52 = 364 + 156 = 520). This matches the single
      ' 520 column of the heading, and the same widths must be repeated for the body columns.
      TH.addTColumn(26) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
      TH.addTColumn(130) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
      TH.addTColumn(52) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
      TH.addTColumn(52) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
      TH.addTColumn(52) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
      TH.addTColumn(52) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
      TH.addTColumn(52) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
      TH.addTColumn(52) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
      TH.addTColumn(52) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
      TH.addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("center"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
      ' Columns 1-3 span all four header rows. Výroba covers columns 4-5 and Akumulace covers 6-7,
      ' and both are broken down in the rows below. Columns 8 and 9 span the first two rows and
      ' reuse rows 3-4 for their unit.
      TH.addTCell(New PdfGenerator.Contents.Paragraph("<b>Ozn.</b>"), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(4))
      TH.addTCell(New PdfGenerator.Contents.Paragraph("<b>Fotovoltaická soustava</b>",
                                                      New PdfGenerator.Properties.AlignHorizontal("left")),
                                                      New PdfGenerator.Properties.AlignVertical("middle"),
                                                      New PdfGenerator.Properties.MergeRows(4))

      TH.addTCell(New PdfGenerator.Contents.Paragraph("<b>Využití solární soustavy</b>"),
                                                      New PdfGenerator.Properties.AlignVertical("middle"),
                                                      New PdfGenerator.Properties.MergeRows(4))

      TH.addTCell(New PdfGenerator.Contents.Paragraph("<b>Výroba</b>"), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeColumns(2))
      TH.addTCell(New PdfGenerator.Contents.Paragraph("<b>Akumulace</b>"), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeColumns(2))

      TH.addTCell(New PdfGenerator.Contents.Paragraph("<b>Celková roční výroba soustavy</b>"),
                                                      New PdfGenerator.Properties.AlignVertical("middle"),
                                                      New PdfGenerator.Properties.MergeRows(2))

      TH.addTCell(New PdfGenerator.Contents.Paragraph("<b>Využito pro výpočet neobn. primární energie</b>"),
                                                      New PdfGenerator.Properties.AlignVertical("middle"),
                                                      New PdfGenerator.Properties.MergeRows(2))


      TH.addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("center"), New PdfGenerator.Properties.ColorBack("#F0F0F0"), 35)
      ' Columns 1-3 are taken by the row-spanning cells of the first row, so the second row starts
      ' at column 4 and fills columns 4 to 7 with the sub-headings.
      TH.moveToTColumn(4)
      TH.addTCell(New PdfGenerator.Contents.Paragraph("<b>Celková účinná plocha / počet ks panelů</b>"), New PdfGenerator.Properties.AlignVertical("middle"))
      TH.addTCell(New PdfGenerator.Contents.Paragraph("<b>Instalovaný špičkový výkon / účinnost panelu</b>"), New PdfGenerator.Properties.AlignVertical("middle"))
      TH.addTCell(New PdfGenerator.Contents.Paragraph("<b>Objem zásobníku vody</b>"), New PdfGenerator.Properties.AlignVertical("middle"))
      TH.addTCell(New PdfGenerator.Contents.Paragraph("<b>Typ akumulátorů / kapacita</b>"), New PdfGenerator.Properties.AlignVertical("middle"))

      TH.addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("center"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
      TH.moveToTColumn(4)
      TH.addTCell(New PdfGenerator.Contents.Paragraph("m<sup>2</sup>"))
      TH.addTCell(New PdfGenerator.Contents.Paragraph("kWp"))
      ' litry spans rows 3 and 4, as do the two MWh/rok cells, which leaves columns 6, 8 and 9
      ' already filled for the fourth row.
      TH.addTCell(New PdfGenerator.Contents.Paragraph("litry"), New PdfGenerator.Properties.MergeRows(2))
      TH.addTCell(New PdfGenerator.Contents.Paragraph("typ"))
      TH.addTCell(New PdfGenerator.Contents.Paragraph("MWh/rok"), New PdfGenerator.Properties.MergeRows(2))
      TH.addTCell(New PdfGenerator.Contents.Paragraph("MWh/rok"), New PdfGenerator.Properties.MergeRows(2))

      TH.addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("center"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
      TH.moveToTColumn(4)
      TH.addTCell(New PdfGenerator.Contents.Paragraph("ks"))
      TH.addTCell(New PdfGenerator.Contents.Paragraph("%"))
      ' Skips column 6, still covered by litry, so that kWh lands under typ in column 7.
      TH.moveToTColumn(7)
      TH.addTCell(New PdfGenerator.Contents.Paragraph("kWh"))


      TH.addTGrid("TYPE_INNER", 0.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
      TH.addTGrid("TYPE_OUTER", 0.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
      Me.__Table.addTHeader(TH)


      ' The body columns must match the header's widths one for one so that each body cell sits
      ' under its heading.
      Dim TB As New PdfGenerator.Contents.Tables.TBody
      With TB
        .addTColumn(26) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
        .addTColumn(130) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
        .addTColumn(52) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
        .addTColumn(52) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
        .addTColumn(52) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
        .addTColumn(52) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
        .addTColumn(52) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
        .addTColumn(52) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje
        .addTColumn(52) ' velikost jednoho sloupce, rozmery dokumentu A4 , vyska -  okraje

        ' D is read with 1-based row indexes from 1 to D.Count(). With zero rows the loop is
        ' skipped and the body gets its columns and grid but no rows. Each data row becomes two
        ' table rows, mirroring the header's two unit rows.
        For i As Integer = 1 To D.Count()
          .addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("center"), 20)
          ' In the first table row, columns 1-3, 6, 8 and 9 span both rows, and D columns 1-4, 6,
          ' 8, 9, 11 and 12 are read. Example: D columns 4 and 5 fill the m2 and ks halves of
          ' table column 4; 6 and 7 fill kWp and % of column 5; 9 and 10 fill typ and kWh of
          ' column 7.
          .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 1), New PdfGenerator.Properties.AlignHorizontal("center")), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(2))
          .addTCell(New PdfGenerator.Contents.TextBox(D.Value(i, 2), New PdfGenerator.Properties.AlignHorizontal("left")), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(2))
          .addTCell(New PdfGenerator.Contents.TextBoxMultiline(D.Value(i, 3), New PdfGenerator.Properties.AlignHorizontal("center"), 36), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(2))
          .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 4)), New PdfGenerator.Properties.AlignVertical("middle"))
          .addTCell(New PdfGenerator.Contents.TextBox(D.Value(i, 6)), New PdfGenerator.Properties.AlignVertical("middle"))
          .addTCell(New PdfGenerator.Contents.TextBox(D.Value(i, 8)), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(2))
          .addTCell(New PdfGenerator.Contents.TextBox(D.Value(i, 9)), New PdfGenerator.Properties.AlignVertical("middle"))
          .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 11)), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(2))
          .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 12)), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(2))

          ' The second row fills only the lower halves of columns 4, 5 and 7, with D columns 5, 7
          ' and 10. moveToTColumn jumps over the columns still covered by cells spanning down from
          ' the first row.
          .addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("center"), 20, True)
          .moveToTColumn(4)
          .addTCell(New PdfGenerator.Contents.TextBox(D.Value(i, 5)), New PdfGenerator.Properties.AlignVertical("middle"))
          .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 7)), New PdfGenerator.Properties.AlignVertical("middle"))
          .moveToTColumn(7)
          .addTCell(New PdfGenerator.Contents.TextBox(D.Value(i, 10)), New PdfGenerator.Properties.AlignVertical("middle"))
        Next
        ' The grid is added once, after the loop, so it covers every row pair in the body.
        .addTGrid("TYPE_INNER", 0.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
        .addTGrid("TYPE_OUTER", 0.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
      End With
      Me.__Table.addTBody(TB)
    End Sub

  End Class
#End Region ' G_TechnickeSystemyBudovy_9_FotovoltaickySystem
End Namespace
