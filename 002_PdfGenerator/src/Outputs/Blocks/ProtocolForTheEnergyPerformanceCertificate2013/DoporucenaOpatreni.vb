' Builds a block holding a heading paragraph and a table of recommended measures for improving a
' building's energy performance, with the values read from D. init first empties the paragraph
' list, then runs addParagraphs and addTable in that order. addTable assigns a new table to
' __Table on every call, so a repeated init rebuilds the block instead of appending to it. The
' table has a two-row header, four bodies (building components, technical systems, operation and
' maintenance, other) and a totals footer, and each of these declares its own columns and grid
' lines. Values come from D.Value(row, column): rows 1 to 10 follow the table rows from top to
' bottom, and columns 1 to 6 follow the six logical columns; cells that read nothing from D show a
' shaded "x".
Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
''' <summary>
''' A Block whose content is kept in the inherited __Paragraphs list and __Table; init is the only
''' public entry point.
''' </summary>
Public Class DoporucenaOpatreni
    Inherits Block
    ''' <summary>
    ''' Clearing __Paragraphs first stops a second call from adding a second heading; the table
    ''' needs no clearing because addTable replaces it outright.
    ''' </summary>
    Public Overrides Sub init(D As Dataa.Data)
        __Paragraphs.Clear()
        addParagraphs(D)
        addTable(D)
    End Sub
    ''' <summary>
    ''' Adds one fixed, left-aligned, 13-point heading that is bold and underlined.
    ''' </summary>
    Private Sub addParagraphs(D As Dataa.Data)

        __Paragraphs.Add( _
            New Contents.Paragraph( _
                "<b><u>Recommended technically and economically suitable measures to improve energy performance of the building</u></b>" _
                , New Properties.TextSize(13) _
                , New Properties.AlignHorizontal("left") _
            ) _
        )
            End Sub
    ''' <summary>
    ''' Builds the header, the four bodies and the footer in that order and adds each one to __Table
    ''' once it is finished. Every section declares its own column widths, and all of them total 481
    ''' (186 + 5×59), so the columns line up from section to section.
    ''' </summary>
    Private Sub addTable(D As Dataa.Data)
        __Table = New Contents.Tables.Table
        Dim th As Contents.Tables.THeader = New Contents.Tables.THeader


        ' Column 1 is the 186-wide description column; the five 59-wide columns hold the
        ' quantities.
        th.addTColumn(186)
        th.addTColumn(59)
        th.addTColumn(59)
        th.addTColumn(59)
        th.addTColumn(59)
        th.addTColumn(59)

        '******************************************************
         th.addTRow(new Properties.TextSize(10), new Properties.AlignHorizontal("center"), new Properties.AlignVertical("top"), new Properties.ColorBack("#F0F0F0"))
            ' This cell merges two rows, so the description heading spans both header rows; its
            ' middle alignment overrides the top alignment set on the row.
            th.addTCell(new Contents.Paragraph("<b>Measure description</b>"), new Properties.AlignVertical("middle"), new Properties.MergeRows(2))
            ' Each quantity heading is broken with <br> into short lines so it fits the narrow
            ' 59-wide column.
            th.addTCell(new Contents.ParagraphVertical("<b>Expected mean<br>thermal<br>transmittance<br>of the buiilding</b>"))
            th.addTCell(new Contents.ParagraphVertical("<b>Expected<br>delivered<br>energy</b>"))
            th.addTCell(new Contents.ParagraphVertical("<b>Expected<br>nonrenewable<br>primary<br>energy</b>"))
            th.addTCell(new Contents.ParagraphVertical("<b>Expected<br>savings of<br>total delivered<br>energy</b>"))
            th.addTCell(new Contents.ParagraphVertical("<b>Expected<br>savings of the<br>nonrenewable<br>primary energy</b>"))

        '******************************************************
        th.addTRow(new Properties.TextSize(10), new Properties.AlignHorizontal("center"), new Properties.ColorBack("#F0F0F0"))
            ' Moves past the first column, which the merged description cell from the row above
            ' still occupies, so the five unit cells line up under the five quantity headings.
            th.moveToTColumn(2)
            th.addTCell(new Contents.Paragraph("[W/(m<sup>2</sup>.K)]"))
            th.addTCell(new Contents.Paragraph("[MWh/year]"))
            th.addTCell(new Contents.Paragraph("[MWh/year]"))
            th.addTCell(new Contents.Paragraph("[MWh/year]"))
            th.addTCell(new Contents.Paragraph("[MWh/year]"))

        ' Thin inner lines with a heavier outer border; the same pair is set on every section, so
        ' each section is framed on its own.
        th.addTGrid("TYPE_INNER", 0.3)
        th.addTGrid("TYPE_OUTER", 1.3)

        __Table.addTHeader(th)

        Dim tb As Contents.Tables.TBody = New Contents.Tables.TBody

        tb.addTColumn(186)
        tb.addTColumn(59)
        tb.addTColumn(59)
        tb.addTColumn(59)
        tb.addTColumn(59)
        tb.addTColumn(59)

        ' The section caption spans all six columns, so the row is complete with a single cell.
        tb.addTRow(new Properties.TextSize(10), new Properties.AlignHorizontal("left"), new Properties.ColorBack("#F0F0F0"))
            tb.addTCell(new Contents.Paragraph("<i><u>Building components and building constructions:</u></i>"), new Properties.MergeColumns(6))

        ' Row 1 of D: column 1 is the description and column 2 the expected transmittance. Columns
        ' 3 and 4 show a shaded "x" and read nothing from D. Columns 5 and 6 hold the two savings
        ' values.
        tb.addTRow(new Properties.TextSize(10), new Properties.AlignHorizontal("center"))
            tb.addTCell(New Contents.TextBoxMultiline(D.Value(1, 1), New Properties.TextSize(9), new Properties.AlignHorizontal("left"), 40))
            tb.addTCell(New Contents.Paragraph(D.Value(1, 2),New Properties.TextSize(9)))
            tb.addTCell(New Contents.Paragraph("<b>x</b>"), new Properties.ColorBack("#F9F9F9"))
            tb.addTCell(New Contents.Paragraph("<b>x</b>"), new Properties.ColorBack("#F9F9F9"))
            tb.addTCell(New Contents.TextBox(D.Value(1, 5),New Properties.TextSize(9)))
            tb.addTCell(New Contents.TextBox(D.Value(1, 6),New Properties.TextSize(9)))

        tb.addTGrid("TYPE_INNER", 0.3)
        tb.addTGrid("TYPE_OUTER", 1.3)

        __Table.addTBody(tb)

        '******************************************************

        tb = New Contents.Tables.TBody

        ' This body splits the 186-wide first column into a 66-wide fixed label and a 120-wide
        ' description. That gives seven columns that still total 481, which is why its caption
        ' merges 7 columns instead of 6.
        tb.addTColumn(66)
        tb.addTColumn(120)
        tb.addTColumn(59)
        tb.addTColumn(59)
        tb.addTColumn(59)
        tb.addTColumn(59)
        tb.addTColumn(59)

        tb.addTRow(new Properties.TextSize(10), new Properties.AlignHorizontal("left"), new Properties.ColorBack("#F0F0F0"))
            tb.addTCell(New Contents.Paragraph("<i><u>Building technical systems:</u></i>"), new Properties.MergeColumns(7))

        ' Rows 2 to 7 of D hold one system each. The D column index keeps the six-column layout: 1
        ' is the description, 2 is replaced by a shaded "x", and 3 to 6 are the quantities, so the
        ' extra label cell does not shift the indices. For example, lighting's D.Value(7, 4) lands
        ' in the fifth table column.
        tb.addTRow(new Properties.TextSize(10), new Properties.AlignHorizontal("center"))
            tb.addTCell(new Contents.Paragraph("heating:", new Properties.AlignHorizontal("left")))
            tb.addTCell(New Contents.TextBoxMultiline(D.Value(2, 1), New Properties.TextSize(9), New Properties.AlignHorizontal("left"), 40))
            tb.addTCell(New Contents.Paragraph("<b>x</b>"), new Properties.ColorBack("#F9F9F9"))
            tb.addTCell(New Contents.Paragraph(D.Value(2, 3),New Properties.TextSize(9)))
            tb.addTCell(New Contents.Paragraph(D.Value(2, 4),New Properties.TextSize(9)))
            tb.addTCell(New Contents.Paragraph(D.Value(2, 5),New Properties.TextSize(9)))
            ' Only the last value of each system row is a TextBox; columns 3 to 5 are Paragraph
            ' cells.
            tb.addTCell(New Contents.TextBox(D.Value(2, 6),New Properties.TextSize(9)))
        tb.addTRow(new Properties.TextSize(10), new Properties.AlignHorizontal("center"))
            tb.addTCell(new Contents.Paragraph("cooling:", new Properties.AlignHorizontal("left")))
            tb.addTCell(New Contents.TextBoxMultiline(D.Value(3, 1), New Properties.TextSize(9), New Properties.AlignHorizontal("left"), 40))
            tb.addTCell(New Contents.Paragraph("<b>x</b>"), new Properties.ColorBack("#F9F9F9"))
            tb.addTCell(New Contents.Paragraph(D.Value(3, 3),New Properties.TextSize(9)))
            tb.addTCell(New Contents.Paragraph(D.Value(3, 4),New Properties.TextSize(9)))
            tb.addTCell(New Contents.Paragraph(D.Value(3, 5),New Properties.TextSize(9)))
            tb.addTCell(New Contents.TextBox(D.Value(3, 6),New Properties.TextSize(9)))
        tb.addTRow(new Properties.TextSize(10), new Properties.AlignHorizontal("center"))
            tb.addTCell(new Contents.Paragraph("ventilation:", new Properties.AlignHorizontal("left")))
            tb.addTCell(New Contents.TextBoxMultiline(D.Value(4, 1), New Properties.TextSize(9), New Properties.AlignHorizontal("left"), 40))
            tb.addTCell(New Contents.Paragraph("<b>x</b>"), new Properties.ColorBack("#F9F9F9"))
            tb.addTCell(New Contents.Paragraph(D.Value(4, 3),New Properties.TextSize(9)))
            tb.addTCell(New Contents.Paragraph(D.Value(4, 4),New Properties.TextSize(9)))
            tb.addTCell(New Contents.Paragraph(D.Value(4, 5),New Properties.TextSize(9)))
            tb.addTCell(New Contents.TextBox(D.Value(4, 6),New Properties.TextSize(9)))
        tb.addTRow(new Properties.TextSize(10), new Properties.AlignHorizontal("center"))
            ' The <br> breaks this longer label across two lines inside the 66-wide label column.
            tb.addTCell(new Contents.Paragraph("air humidity<br>adjustment:", new Properties.AlignHorizontal("left")))
            tb.addTCell(New Contents.TextBoxMultiline(D.Value(5, 1), New Properties.TextSize(9), New Properties.AlignHorizontal("left"), 40))
            tb.addTCell(New Contents.Paragraph("<b>x</b>"), new Properties.ColorBack("#F9F9F9"))
            tb.addTCell(New Contents.Paragraph(D.Value(5, 3),New Properties.TextSize(9)))
            tb.addTCell(New Contents.Paragraph(D.Value(5, 4),New Properties.TextSize(9)))
            tb.addTCell(New Contents.Paragraph(D.Value(5, 5),New Properties.TextSize(9)))
            tb.addTCell(New Contents.TextBox(D.Value(5, 6),New Properties.TextSize(9)))
        tb.addTRow(new Properties.TextSize(10), new Properties.AlignHorizontal("center"))
            tb.addTCell(new Contents.Paragraph("hot water<br>preparation:", new Properties.AlignHorizontal("left")))
            tb.addTCell(New Contents.TextBoxMultiline(D.Value(6, 1), New Properties.TextSize(9), New Properties.AlignHorizontal("left"), 40))
            tb.addTCell(New Contents.Paragraph("<b>x</b>"), new Properties.ColorBack("#F9F9F9"))
            tb.addTCell(New Contents.Paragraph(D.Value(6, 3),New Properties.TextSize(9)))
            tb.addTCell(New Contents.Paragraph(D.Value(6, 4),New Properties.TextSize(9)))
            tb.addTCell(New Contents.Paragraph(D.Value(6, 5),New Properties.TextSize(9)))
            tb.addTCell(New Contents.TextBox(D.Value(6, 6),New Properties.TextSize(9)))
        tb.addTRow(new Properties.TextSize(10), new Properties.AlignHorizontal("center"))
            tb.addTCell(new Contents.Paragraph("lighting:", new Properties.AlignHorizontal("left")))
            tb.addTCell(New Contents.TextBoxMultiline(D.Value(7, 1), New Properties.TextSize(9), New Properties.AlignHorizontal("left"), 40))
            tb.addTCell(New Contents.Paragraph("<b>x</b>"), new Properties.ColorBack("#F9F9F9"))
            tb.addTCell(New Contents.Paragraph(D.Value(7, 3),New Properties.TextSize(9)))
            tb.addTCell(New Contents.Paragraph(D.Value(7, 4),New Properties.TextSize(9)))
            tb.addTCell(New Contents.Paragraph(D.Value(7, 5),New Properties.TextSize(9)))
            tb.addTCell(New Contents.TextBox(D.Value(7, 6),New Properties.TextSize(9)))

        tb.addTGrid("TYPE_INNER", 0.3)
        tb.addTGrid("TYPE_OUTER", 1.3)

        __Table.addTBody(tb)

        '******************************************************

        tb = New Contents.Tables.TBody

        ' Back to the six-column widths of the header for the remaining sections.
        tb.addTColumn(186)
        tb.addTColumn(59)
        tb.addTColumn(59)
        tb.addTColumn(59)
        tb.addTColumn(59)
        tb.addTColumn(59)

        tb.addTRow(new Properties.TextSize(10), new Properties.AlignHorizontal("left"), new Properties.ColorBack("#F0F0F0"))
            tb.addTCell(New Contents.Paragraph("<i><u>Operation and maintenance of the building systems:</u></i>"), new Properties.MergeColumns(6))

        ' Row 8 of D: a description, a shaded "x" in column 2, and D columns 3 to 6 all built as
        ' TextBox cells, unlike the technical systems rows, which use Paragraph cells for 3 to 5.
        tb.addTRow(new Properties.TextSize(10), new Properties.AlignHorizontal("center"))
            tb.addTCell(New Contents.TextBoxMultiline(D.Value(8, 1), New Properties.TextSize(9), new Properties.AlignHorizontal("left"), 40))
            tb.addTCell(New Contents.Paragraph("<b>x</b>"), new Properties.ColorBack("#F9F9F9"))
            tb.addTCell(New Contents.TextBox(D.Value(8, 3),New Properties.TextSize(9)))
            tb.addTCell(New Contents.TextBox(D.Value(8, 4),New Properties.TextSize(9)))
            tb.addTCell(New Contents.TextBox(D.Value(8, 5),New Properties.TextSize(9)))
            tb.addTCell(New Contents.TextBox(D.Value(8, 6),New Properties.TextSize(9)))

        tb.addTGrid("TYPE_INNER", 0.3)
        tb.addTGrid("TYPE_OUTER", 1.3)

        __Table.addTBody(tb)

        '******************************************************

        tb = New Contents.Tables.TBody

        tb.addTColumn(186)
        tb.addTColumn(59)
        tb.addTColumn(59)
        tb.addTColumn(59)
        tb.addTColumn(59)
        tb.addTColumn(59)

        tb.addTRow(new Properties.TextSize(10), new Properties.AlignHorizontal("left"), new Properties.ColorBack("#F0F0F0"))
            tb.addTCell(New Contents.Paragraph("<i><u>Other - please specify:</u></i>"), new Properties.MergeColumns(6))

        ' Row 9 of D follows the same pattern as row 8: a free description plus four quantities in
        ' TextBox cells.
        tb.addTRow(new Properties.TextSize(10), new Properties.AlignHorizontal("center"))
            tb.addTCell(New Contents.TextBoxMultiline(D.Value(9, 1), New Properties.TextSize(9), new Properties.AlignHorizontal("left"), 40))
            tb.addTCell(New Contents.Paragraph("<b>x</b>"), new Properties.ColorBack("#F9F9F9"))
            tb.addTCell(New Contents.TextBox(D.Value(9, 3),New Properties.TextSize(9)))
            tb.addTCell(New Contents.TextBox(D.Value(9, 4),New Properties.TextSize(9)))
            tb.addTCell(New Contents.TextBox(D.Value(9, 5),New Properties.TextSize(9)))
            tb.addTCell(New Contents.TextBox(D.Value(9, 6),New Properties.TextSize(9)))

        tb.addTGrid("TYPE_INNER", 0.3)
        tb.addTGrid("TYPE_OUTER", 1.3)

        __Table.addTBody(tb)

        '******************************************************

        Dim tf As Contents.Tables.TFooter = New Contents.Tables.TFooter

        ' The footer repeats the same widths so the totals line up under the quantity columns of
        ' the bodies above.
        tf.addTColumn(186)
        tf.addTColumn(59)
        tf.addTColumn(59)
        tf.addTColumn(59)
        tf.addTColumn(59)
        tf.addTColumn(59)

        ' Row 10 of D supplies only columns 3 to 6. Column 1 is the fixed "Total" label and column
        ' 2 a shaded "x", so D.Value(10, 1) and D.Value(10, 2) are never read. Columns 3 and 4 are
        ' Paragraph cells, while 5 and 6 are TextBox cells.
        tf.addTRow(new Properties.TextSize(10), new Properties.AlignHorizontal("center"))
            tf.addTCell(New Contents.Paragraph("<b>Total</b>",New Properties.TextSize(9),new Properties.AlignHorizontal("left")), new Properties.ColorBack("#F0F0F0"))
            tf.addTCell(New Contents.Paragraph("<b>x</b>"), new Properties.ColorBack("#F9F9F9"))
            tf.addTCell(New Contents.Paragraph(D.Value(10, 3),New Properties.TextSize(9)))
            tf.addTCell(New Contents.Paragraph(D.Value(10, 4),New Properties.TextSize(9)))
            tf.addTCell(New Contents.TextBox(D.Value(10, 5),New Properties.TextSize(9)))
            tf.addTCell(New Contents.TextBox(D.Value(10, 6),New Properties.TextSize(9)))

        tf.addTGrid("TYPE_INNER", 0.3)
        tf.addTGrid("TYPE_OUTER", 1.3)

        ' The footer is attached last, after all four bodies have been added to the table.
        __Table.addTFooter(tf)

        ' ***********************************************************
    End Sub

End Class
End Namespace
