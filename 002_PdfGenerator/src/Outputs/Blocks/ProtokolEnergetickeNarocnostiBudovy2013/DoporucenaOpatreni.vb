' Builds a report block with a bold heading and a table of recommended measures, filling the cells
' from a Data object addressed as D.Value(row, column). init clears the paragraph list, then adds
' the heading and then the table, in that order. The table has a two-row header, four bodies and a
' totals footer. Each section declares its own column widths, and every one adds up to 481 so the
' section edges line up. Data rows 1 to 10 map to table rows in order. Column indices 1 to 6 map
' to the description column and the five quantity columns.
Imports PdfGenerator.Outputs.Blocks.BlockSource
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties
Imports PdfGenerator.Dataa
Imports PdfGenerator.Outputs

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013
Public Class DoporucenaOpatreni
    Inherits PdfGenerator.Outputs.Blocks.Block

    ''' <summary>
    ''' Clearing __Paragraphs first means a repeated init rebuilds the heading instead of appending
    ''' a second one. __Table is likewise replaced with a new instance in addTable, so both parts of
    ''' the block reflect only the latest Data.
    ''' </summary>
    Public Overrides Sub init(ByVal D As Data)
        __Paragraphs.Clear()
        addParagraphs(D)
        addTable(D)
    End Sub

    Private Sub addParagraphs(ByVal D As Data)
        ' Single heading, 13 pt, bold and underlined, left aligned. The Data argument is not read
        ' here.
        __Paragraphs.Add(New Paragraph("<b><u>Stanovení doporučených opatření pro snížení energetické náročnosti budovy</u></b>", New TextSize(13), New AlignHorizontal("left")))
    End Sub

    Private Sub addTable(ByVal D As Data)
        __Table = New Table

        ' Header widths are 186 for the description plus five 59-wide quantity columns, 186 + 5 ×
        ' 59 = 481. The bodies and footer repeat this total.
        Dim tH As New THeader()
        tH.addTColumn(186)
        tH.addTColumn(59)
        tH.addTColumn(59)
        tH.addTColumn(59)
        tH.addTColumn(59)
        tH.addTColumn(59)

        ' The first header row holds the captions. The description caption is vertically centred
        ' and spans both header rows through MergeRows(2), so the second header row has nothing to
        ' place in column 1.
        tH.addTRow(New TextSize(10), New AlignHorizontal("center"), New AlignVertical("top"), New ColorBack("#F0F0F0"))
        tH.addTCell(New Paragraph("<b>Popis opatření</b>"), New AlignVertical("middle"), New MergeRows(2))
        ' The five quantity captions are ParagraphVertical cells, with <br> breaking each caption
        ' into short lines inside a 59-wide column.
        tH.addTCell(New ParagraphVertical("<b>Předpokládaný<br>průměrný<br>součinitel<br>prostupu tepla</b>"))
        tH.addTCell(New ParagraphVertical("<b>Předpokládaná<br>dodaná energie</b>"))
        tH.addTCell(New ParagraphVertical("<b>Předpokládaná<br>neobnovitelná<br>primární energie</b>"))
        tH.addTCell(New ParagraphVertical("<b>Předpokládaná<br>úspora celkové<br>dodané energie</b>"))
        tH.addTCell(New ParagraphVertical("<b>Předpokládaná<br>úspora<br>neobnovitelné<br>primární energie</b>"))
        tH.addTRow(New TextSize(10), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
        ' Column 1 of this row is already covered by the merged description cell above. Moving to
        ' column 2 makes the five unit cells land under their captions instead of starting one
        ' column to the left.
        tH.moveToTColumn(2)
        tH.addTCell(New Paragraph("[W/(m<sup>2</sup>.K)]"))
        tH.addTCell(New Paragraph("[MWh/rok]"))
        tH.addTCell(New Paragraph("[MWh/rok]"))
        tH.addTCell(New Paragraph("[MWh/rok]"))
        tH.addTCell(New Paragraph("[MWh/rok]"))

        ' Thin 0.3 inner lines and a heavier 1.3 outer border. Every section sets the same pair,
        ' so the table keeps one line style across its parts.
        tH.addTGrid("TYPE_INNER", 0.3)
        tH.addTGrid("TYPE_OUTER", 1.3)

        __Table.addTHeader(tH)

        Dim tB As New TBody()

        tB.addTColumn(186)
        tB.addTColumn(59)
        tB.addTColumn(59)
        tB.addTColumn(59)
        tB.addTColumn(59)
        tB.addTColumn(59)


        ' Each section starts with a grey title row whose single cell spans all columns. That is
        ' MergeColumns(6) here and MergeColumns(7) in the seven-column body.
        tB.addTRow(New TextSize(10), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
        tB.addTCell(New Paragraph("<i><u>Stavební prvky a konstrukce budovy:</u></i>"), New MergeColumns(6))
        tB.addTRow(New TextSize(10), New AlignHorizontal("center"))
        ' Row 1 puts column 1 in a multiline text box with 40 as its last argument and column 2 in
        ' a paragraph. Columns 3 and 4 are fixed "x" cells with a lighter background, so
        ' D.Value(1, 3) and D.Value(1, 4) are never read. Columns 5 and 6 are text boxes.
        tB.addTCell(New TextBoxMultiline(D.Value(1, 1), New TextSize(9), New AlignHorizontal("left"), 40))
        tB.addTCell(New Paragraph(D.Value(1, 2), New TextSize(9)))
        tB.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
        tB.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
        tB.addTCell(New TextBox(D.Value(1, 5), New TextSize(9)))
        tB.addTCell(New TextBox(D.Value(1, 6), New TextSize(9)))

        tB.addTGrid("TYPE_INNER", 0.3)
        tB.addTGrid("TYPE_OUTER", 1.3)


        __Table.addTBody(tB)

        ' The previous body has already been handed to the table, so tB is reused for a fresh body
        ' rather than extended.
        tB = New TBody()
        ' The first 186-wide column is split into 66 + 120 to make room for a label column, giving
        ' seven columns that still total 481.
        tB.addTColumn(66)
        tB.addTColumn(120)
        tB.addTColumn(59)
        tB.addTColumn(59)
        tB.addTColumn(59)
        tB.addTColumn(59)
        tB.addTColumn(59)


        tB.addTRow(New TextSize(10), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
        tB.addTCell(New Paragraph("<i><u>Technické systémy budovy:</u></i>"), New MergeColumns(7))
        tB.addTRow(New TextSize(10), New AlignHorizontal("center"))
        ' Each technical-system row shows a fixed label, then D.Value(n, 1) as a multiline text
        ' box and a fixed "x" where column 2 would be, so D.Value(n, 2) is not read. Columns 3 to
        ' 5 are paragraphs and column 6 is a text box. Rows 2 to 7 are heating, cooling,
        ' ventilation, humidity treatment, hot-water preparation and lighting.
        tB.addTCell(New Paragraph("vytápění:", New AlignHorizontal("left")))
        tB.addTCell(New TextBoxMultiline(D.Value(2, 1), New TextSize(9), New AlignHorizontal("left"), 40))
        tB.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
        tB.addTCell(New Paragraph(D.Value(2, 3), New TextSize(9)))
        tB.addTCell(New Paragraph(D.Value(2, 4), New TextSize(9)))
        tB.addTCell(New Paragraph(D.Value(2, 5), New TextSize(9)))
        tB.addTCell(New TextBox(D.Value(2, 6), New TextSize(9)))

        tB.addTRow(New TextSize(10), New AlignHorizontal("center"))
        tB.addTCell(New Paragraph("chlazení:", New AlignHorizontal("left")))
        tB.addTCell(New TextBoxMultiline(D.Value(3, 1), New TextSize(9), New AlignHorizontal("left"), 40))
        tB.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
        tB.addTCell(New Paragraph(D.Value(3, 3), New TextSize(9)))
        tB.addTCell(New Paragraph(D.Value(3, 4), New TextSize(9)))
        tB.addTCell(New Paragraph(D.Value(3, 5), New TextSize(9)))
        tB.addTCell(New TextBox(D.Value(3, 6), New TextSize(9)))

        tB.addTRow(New TextSize(10), New AlignHorizontal("center"))
        tB.addTCell(New Paragraph("větrání:", New AlignHorizontal("left")))
        tB.addTCell(New TextBoxMultiline(D.Value(4, 1), New TextSize(9), New AlignHorizontal("left"), 40))
        tB.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
        tB.addTCell(New Paragraph(D.Value(4, 3), New TextSize(9)))
        tB.addTCell(New Paragraph(D.Value(4, 4), New TextSize(9)))
        tB.addTCell(New Paragraph(D.Value(4, 5), New TextSize(9)))
        tB.addTCell(New TextBox(D.Value(4, 6), New TextSize(9)))

        tB.addTRow(New TextSize(10), New AlignHorizontal("center"))
        ' <br> splits the longer label over three lines in the 66-wide label column.
        tB.addTCell(New Paragraph("úprava<br>vlhkosti<br>vzduchu:", New AlignHorizontal("left")))
        tB.addTCell(New TextBoxMultiline(D.Value(5, 1), New TextSize(9), New AlignHorizontal("left"), 40))
        tB.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
        tB.addTCell(New Paragraph(D.Value(5, 3), New TextSize(9)))
        tB.addTCell(New Paragraph(D.Value(5, 4), New TextSize(9)))
        tB.addTCell(New Paragraph(D.Value(5, 5), New TextSize(9)))
        tB.addTCell(New TextBox(D.Value(5, 6), New TextSize(9)))

        tB.addTRow(New TextSize(10), New AlignHorizontal("center"))
        tB.addTCell(New Paragraph("příprava<br>teplé vody:", New AlignHorizontal("left")))
        tB.addTCell(New TextBoxMultiline(D.Value(6, 1), New TextSize(9), New AlignHorizontal("left"), 40))
        tB.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
        tB.addTCell(New Paragraph(D.Value(6, 3), New TextSize(9)))
        tB.addTCell(New Paragraph(D.Value(6, 4), New TextSize(9)))
        tB.addTCell(New Paragraph(D.Value(6, 5), New TextSize(9)))
        tB.addTCell(New TextBox(D.Value(6, 6), New TextSize(9)))

        tB.addTRow(New TextSize(10), New AlignHorizontal("center"))
        tB.addTCell(New Paragraph("osvětlení:", New AlignHorizontal("left")))
        tB.addTCell(New TextBoxMultiline(D.Value(7, 1), New TextSize(9), New AlignHorizontal("left"), 40))
        tB.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
        tB.addTCell(New Paragraph(D.Value(7, 3), New TextSize(9)))
        tB.addTCell(New Paragraph(D.Value(7, 4), New TextSize(9)))
        tB.addTCell(New Paragraph(D.Value(7, 5), New TextSize(9)))
        tB.addTCell(New TextBox(D.Value(7, 6), New TextSize(9)))

        tB.addTGrid("TYPE_INNER", 0.3)
        tB.addTGrid("TYPE_OUTER", 1.3)
        __Table.addTBody(tB)

        tB = New TBody()
        tB.addTColumn(186)
        tB.addTColumn(59)
        tB.addTColumn(59)
        tB.addTColumn(59)
        tB.addTColumn(59)
        tB.addTColumn(59)


        tB.addTRow(New TextSize(10), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
        tB.addTCell(New Paragraph("<i><u>Obsluha a provoz systémů budovy:</u></i>"), New MergeColumns(6))
        tB.addTRow(New TextSize(10), New AlignHorizontal("center"))
        ' The operation row, data row 8, puts the "x" in column 2 and shows columns 3 to 6 as text
        ' boxes, unlike the technical rows, which use paragraphs for columns 3 to 5.
        tB.addTCell(New TextBoxMultiline(D.Value(8, 1), New TextSize(9), New AlignHorizontal("left"), 40))
        tB.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
        tB.addTCell(New TextBox(D.Value(8, 3), New TextSize(9)))
        tB.addTCell(New TextBox(D.Value(8, 4), New TextSize(9)))
        tB.addTCell(New TextBox(D.Value(8, 5), New TextSize(9)))
        tB.addTCell(New TextBox(D.Value(8, 6), New TextSize(9)))

        tB.addTGrid("TYPE_INNER", 0.3)
        tB.addTGrid("TYPE_OUTER", 1.3)
        __Table.addTBody(tB)

        tB = New TBody()
        tB.addTColumn(186)
        tB.addTColumn(59)
        tB.addTColumn(59)
        tB.addTColumn(59)
        tB.addTColumn(59)
        tB.addTColumn(59)


        tB.addTRow(New TextSize(10), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
        tB.addTCell(New Paragraph("<i><u>Ostatní - uveďte jaké:</u></i>"), New MergeColumns(6))
        tB.addTRow(New TextSize(10), New AlignHorizontal("center"))
        ' The "other" row, data row 9, has the same cell layout as row 8.
        tB.addTCell(New TextBoxMultiline(D.Value(9, 1), New TextSize(9), New AlignHorizontal("left"), 40))
        tB.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
        tB.addTCell(New TextBox(D.Value(9, 3), New TextSize(9)))
        tB.addTCell(New TextBox(D.Value(9, 4), New TextSize(9)))
        tB.addTCell(New TextBox(D.Value(9, 5), New TextSize(9)))
        tB.addTCell(New TextBox(D.Value(9, 6), New TextSize(9)))

        tB.addTGrid("TYPE_INNER", 0.3)
        tB.addTGrid("TYPE_OUTER", 1.3)
        __Table.addTBody(tB)

        ' The footer holds the totals from data row 10. It has a fixed bold label in column 1 and
        ' "x" in column 2, so D.Value(10, 1) and D.Value(10, 2) are not read. Columns 3 and 4 are
        ' paragraphs and columns 5 and 6 are text boxes.
        Dim tF As New TFooter()

        tF.addTColumn(186)
        tF.addTColumn(59)
        tF.addTColumn(59)
        tF.addTColumn(59)
        tF.addTColumn(59)
        tF.addTColumn(59)

        tF.addTRow(New TextSize(10), New AlignHorizontal("center"))
        ' The label paragraph sets its own 9 pt size and left alignment, overriding the row's 10
        ' pt centred defaults for this cell only.
        tF.addTCell(New Paragraph("<b>Celkově</b>", New TextSize(9), New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
        tF.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
        tF.addTCell(New Paragraph(D.Value(10, 3), New TextSize(9)))
        tF.addTCell(New Paragraph(D.Value(10, 4), New TextSize(9)))
        tF.addTCell(New TextBox(D.Value(10, 5), New TextSize(9)))
        tF.addTCell(New TextBox(D.Value(10, 6), New TextSize(9)))

        tF.addTGrid("TYPE_INNER", 0.3)
        tF.addTGrid("TYPE_OUTER", 1.3)
        __Table.addTFooter(tF)


    End Sub

End Class
End Namespace
