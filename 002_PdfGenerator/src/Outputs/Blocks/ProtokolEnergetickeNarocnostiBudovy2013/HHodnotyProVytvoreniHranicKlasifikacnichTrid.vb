' Builds section h) of the protocol: a heading, a nine-row table of values used to build the
' classification-class limits, and a one-cell footer note. Everything is drawn in grey: the text
' colour is #808080 and most grid lines use #999999. A vertical caption fills column 1 for all
' nine rows. The first three rows are single quantities whose labels span two columns. The last
' six rows split off a "partial delivered energies" group into separate columns 2 and 3.
' D.Value(1..9, 1) supply the nine figures in row order.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013
Public Class HHodnotyProVytvoreniHranicKlasifikacnichTrid
    Inherits Block

    ''' <summary>
    ''' __Paragraphs is cleared before the heading is added, so repeated calls do not duplicate it.
    ''' __Table is replaced as a whole inside addTable.
    ''' </summary>
    Public Overrides Sub init(ByVal D As Dataa.Data)
        __Paragraphs.Clear()
        addParagraphs(D)
        addTable(D)
    End Sub

    ''' <summary>
    ''' Unlike the e) and f) headings, this heading also gets the grey foreground colour, which
    ''' matches the greyed table below it.
    ''' </summary>
    Private Sub addParagraphs(ByVal D As Dataa.Data)
        __Paragraphs.Add(New Contents.Paragraph( _
                            "<b>h) hodnoty pro vytvoření hranic klasifikačních tříd</b>", _
                            New Properties.TextSize(12), _
                            New Properties.AlignHorizontal("left"), _
                            New Properties.ColorFore("#808080")))
    End Sub

    ''' <summary>
    ''' The five widths add up to 481 (36 + 123 + 140 + 78 + 104). That equals the single 481-wide
    ''' footer column, so the footer lines up with the body's outer edge.
    ''' </summary>
    Private Sub addTable(ByVal D As Dataa.Data)
        __Table = New Contents.Tables.Table
        Dim tBody As New Contents.Tables.TBody
        tBody.addTColumn(36)
        tBody.addTColumn(123)
        tBody.addTColumn(140)
        tBody.addTColumn(78)
        tBody.addTColumn(104)

        tBody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        ' This vertically set caption spans all nine rows of column 1. Because of that, every
        ' later row starts with moveToTColumn(2). If the span were shortened, the rows after it
        ' would need a cell for column 1 or they would shift.
        tBody.addTCell(New Contents.ParagraphVertical("<b>Horní hranici třídy C odpovídají<br>hodnoty:</b>", _
                                                      New Properties.ColorFore("#808080")), _
                                                      New Properties.MergeRows(9), _
                                                      New Properties.ColorBack("#F0F0F0"))
        ' For the three single quantities, the label spans columns 2 and 3. Each such row
        ' therefore needs only three cells: label, unit and value.
        tBody.addTCell(New Contents.Paragraph("Celková dodaná energie", _
                                              New Properties.AlignHorizontal("left"), _
                                              New Properties.ColorFore("#808080")), _
                                              New Properties.MergeColumns(2), _
                                              New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph("[MWh/rok]", _
                                              New Properties.ColorFore("#808080")), _
                                              New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph(D.Value(1, 1), _
                                              New Properties.ColorFore("#808080")))

        tBody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        ' Column 1 is held by the nine-row caption, so the cursor skips straight to column 2.
        tBody.moveToTColumn(2)
        tBody.addTCell(New Contents.Paragraph("Neobnovitelná primární energie", _
                                              New Properties.AlignHorizontal("left"), _
                                              New Properties.ColorFore("#808080")), _
                                              New Properties.MergeColumns(2), _
                                              New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph("[MWh/rok]", _
                                              New Properties.ColorFore("#808080")), _
                                              New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph(D.Value(2, 1), _
                                              New Properties.ColorFore("#808080")))

        tBody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        tBody.moveToTColumn(2)
        tBody.addTCell(New Contents.Paragraph("Průměrný součinitel prostupu tepla budovy", _
                                              New Properties.AlignHorizontal("left"), _
                                              New Properties.ColorFore("#808080")), _
                                              New Properties.MergeColumns(2), _
                                              New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph("[W/m<sup>2</sup>.K]", _
                                              New Properties.ColorFore("#808080")), _
                                              New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph(D.Value(3, 1), _
                                              New Properties.ColorFore("#808080")))

        tBody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        tBody.moveToTColumn(2)
        ' From this row on, columns 2 and 3 are separate. Column 2 holds the group label and
        ' column 3 the energy use. This needs four cells per row instead of three, with no
        ' MergeColumns.
        tBody.addTCell(New Contents.Paragraph("Dílčí dodané energie:", _
                                              New Properties.AlignHorizontal("left"), _
                                              New Properties.ColorFore("#808080")), _
                                              New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph("vytápění", _
                                              New Properties.AlignHorizontal("left"), _
                                              New Properties.ColorFore("#808080")), _
                                              New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph("[MWh/rok]", _
                                              New Properties.ColorFore("#808080")), _
                                              New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph(D.Value(4, 1), _
                                              New Properties.ColorFore("#808080")))

        tBody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        tBody.moveToTColumn(2)
        ' The empty grey cell keeps column 2 filled and shaded under the group label. The group
        ' label is not merged downward, so each of the next rows adds its own blank cell.
        tBody.addTCell(New Contents.Paragraph("", _
                                              New Properties.AlignHorizontal("left"), _
                                              New Properties.ColorFore("#808080")), _
                                              New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph("chlazení", _
                                              New Properties.AlignHorizontal("left"), _
                                              New Properties.ColorFore("#808080")), _
                                              New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph("[MWh/rok]", _
                                              New Properties.ColorFore("#808080")), _
                                              New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph(D.Value(5, 1), _
                                              New Properties.ColorFore("#808080")))

        tBody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        tBody.moveToTColumn(2)
        tBody.addTCell(New Contents.Paragraph("", _
                                              New Properties.AlignHorizontal("left"), _
                                              New Properties.ColorFore("#808080")), _
                                              New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph("větrání", _
                                              New Properties.AlignHorizontal("left"), _
                                              New Properties.ColorFore("#808080")), _
                                              New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph("[MWh/rok]", _
                                              New Properties.ColorFore("#808080")), _
                                              New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph(D.Value(6, 1), _
                                              New Properties.ColorFore("#808080")))

        tBody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        tBody.moveToTColumn(2)
        tBody.addTCell(New Contents.Paragraph("", _
                                              New Properties.AlignHorizontal("left"), _
                                              New Properties.ColorFore("#808080")), _
                                              New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph("úprava vlhkosti vzduchu", _
                                              New Properties.AlignHorizontal("left"), _
                                              New Properties.ColorFore("#808080")), _
                                              New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph("[MWh/rok]", _
                                              New Properties.ColorFore("#808080")), _
                                              New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph(D.Value(7, 1), _
                                              New Properties.ColorFore("#808080")))

        tBody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        tBody.moveToTColumn(2)
        tBody.addTCell(New Contents.Paragraph("", _
                                              New Properties.AlignHorizontal("left"), _
                                              New Properties.ColorFore("#808080")), _
                                              New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph("příprava teplé vody", _
                                              New Properties.AlignHorizontal("left"), _
                                              New Properties.ColorFore("#808080")), _
                                              New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph("[MWh/rok]", _
                                              New Properties.ColorFore("#808080")), _
                                              New Properties.ColorBack("#F0F0F0"))
        ' Hot water preparation uses D.Value(8, 1). Each partial energy follows its row order:
        ' heating is 4, cooling 5, ventilation 6, humidity 7 and lighting 9.
        tBody.addTCell(New Contents.Paragraph(D.Value(8, 1), _
                                              New Properties.ColorFore("#808080")))

        tBody.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        tBody.moveToTColumn(2)
        tBody.addTCell(New Contents.Paragraph("", _
                                              New Properties.AlignHorizontal("left"), _
                                              New Properties.ColorFore("#808080")), _
                                              New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph("osvětlení", _
                                              New Properties.AlignHorizontal("left"), _
                                              New Properties.ColorFore("#808080")), _
                                              New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph("[MWh/rok]", _
                                              New Properties.ColorFore("#808080")), _
                                              New Properties.ColorBack("#F0F0F0"))
        tBody.addTCell(New Contents.Paragraph(D.Value(9, 1), _
                                              New Properties.ColorFore("#808080")))

        ' The grids are layered. Thin grey inner lines come first, then vertical lines with a
        ' width and an index, then a thick grey outer border.
        tBody.addTGrid("TYPE_INNER", 0.3, _
                       New Properties.ColorGrid("#999999"))
        ' This vertical entry has width 0 and index 2 and, unlike the others, no colour. The 1.3
        ' vertical after it uses index 4.
        tBody.addTGrid("TYPE_VERTICAL", 0, 2)
        tBody.addTGrid("TYPE_VERTICAL", 1.3, 4, _
                       New Properties.ColorGrid("#999999"))
        tBody.addTGrid("TYPE_OUTER", 1.3, _
                       New Properties.ColorGrid("#999999"))
        __Table.addTBody(tBody)

        ' The footer is built as its own single-column section with its own row, grid and text
        ' size. It is attached to the same __Table after the body.
        Dim tFooter As New Contents.Tables.TFooter
        tFooter.addTColumn(481)

        tFooter.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
        ' TextPadding(3) is applied only to this footer cell. The note text is fixed and does not
        ' read from D.
        tFooter.addTCell(New Contents.Paragraph("Tabulka h) obsahuje hodnoty, které se použijí pro vytvoření hranic klasifikačních tříd podle přílohy č. 2.", _
                                                New Properties.AlignHorizontal("left"), _
                                                New Properties.ColorFore("#808080")), _
                         New Properties.TextPadding(3))

        ' The footer gets only an outer border, in the same 1.3 width and grey colour as the
        ' body's outer border.
        tFooter.addTGrid("TYPE_OUTER", 1.3, _
                         New Properties.ColorGrid("#999999"))
        ' addTBody is called before addTFooter, so the body is attached to __Table before the
        ' footer.
        __Table.addTFooter(tFooter)


    End Sub

End Class
End Namespace
