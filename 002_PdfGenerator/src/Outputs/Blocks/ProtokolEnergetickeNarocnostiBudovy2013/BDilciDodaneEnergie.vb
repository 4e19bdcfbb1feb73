' Builds a headed table of delivered-energy figures and fills its cells from the supplied Data
' object. init clears the block's paragraph list, adds one bold heading, then replaces the block's
' table with a new one made of a two-row header and a five-row body. Both parts declare the same
' fifteen column widths, and each row fills exactly fifteen columns once merges are counted. Body
' values are read as D.Value(dataColumn, row), where dataColumn runs 1 to 12 across six energy
' uses, each split into a reference-building and an evaluated-building column.
Imports PdfGenerator.Contents.Tables

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013
Public Class BDilciDodaneEnergie
    Inherits Block

    ''' <summary>
    ''' Rebuilds the block's content from D each time it is called. Paragraphs come before the
    ''' table, and the table is created fresh, so calling init again replaces the earlier output
    ''' instead of adding to it.
    ''' </summary>
    Public Overrides Sub init(ByVal D As PdfGenerator.Dataa.Data)
        ' Without this clear, a second init would add the heading paragraph a second time.
        __Paragraphs.Clear()
        addParagraphs(D)
        addTable(D)
    End Sub


    Private Sub addParagraphs(ByVal D As PdfGenerator.Dataa.Data)
        ' The heading is fixed text; D is passed in but not read here.
        __Paragraphs.Add(New Contents.Paragraph("<b>b) dílčí dodané energie</b>", New Properties.TextSize(12), New Properties.AlignHorizontal("left")))
    End Sub

    Private Sub addTable(ByVal D As PdfGenerator.Dataa.Data)
        ' Assigning a new Table discards any table left from a previous init.
        __Table = New Contents.Tables.Table

        ' header
        Dim head As New Contents.Tables.THeader

        With head

            ' colls
            .addTColumn(20)
            ' Widths read 20, 84, then thirteen columns of 29: a row-number column, a wide label
            ' column, a unit column and twelve value columns. The body repeats this exact list, so
            ' changing a width here without also changing it there would misalign the header and
            ' body columns.
            .addTColumn(84)
            .addTColumn(29)
            .addTColumn(29)
            .addTColumn(29)
            .addTColumn(29)
            .addTColumn(29)
            .addTColumn(29)
            .addTColumn(29)
            .addTColumn(29)
            .addTColumn(29)
            .addTColumn(29)
            .addTColumn(29)
            .addTColumn(29)
            .addTColumn(29)

            ' rows
            .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"), 67)
            ' Fifteen columns are filled: this cell spans one column and two rows, the next spans
            ' columns 2 and 3 over two rows, and the six energy-use titles span two columns each
            ' (1 + 2 + 12 = 15).
            .addTCell(New Contents.Paragraph("ř."), New Properties.MergeRows(2))
            ' This empty cell sits above the label and unit columns so the energy-use titles start
            ' at column 4, over the first value column.
            .addTCell(New Contents.Paragraph(""), New Properties.MergeColumns(2), New Properties.MergeRows(2))
            ' The six titles run heating, cooling, ventilation, humidity treatment, hot water and
            ' lighting. Their order fixes which D.Value column numbers belong to which use in the
            ' body: heating uses 1–2, cooling 3–4 and so on up to lighting at 11–12.
            .addTCell(New Contents.ParagraphVertical("<b>Vytápění</b>"), New Properties.MergeColumns(2))
            .addTCell(New Contents.ParagraphVertical("<b>Chlazení</b>"), New Properties.MergeColumns(2))
            .addTCell(New Contents.ParagraphVertical("<b>Větrání</b>"), New Properties.MergeColumns(2))
            .addTCell(New Contents.ParagraphVertical("<b>Úprava<br>vlhkosti<br>vzduchu</b>"), New Properties.MergeColumns(2))
            .addTCell(New Contents.ParagraphVertical("<b>Příprava<br>teplé vody</b>"), New Properties.MergeColumns(2))
            .addTCell(New Contents.ParagraphVertical("<b>Osvětlení</b>"), New Properties.MergeColumns(2))

            .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"), 67)
            ' Columns 1 to 3 of this row are already covered by the row-spanning cells above, so
            ' the row starts at column 4 and its twelve cells fill columns 4 through 15.
            .moveToTColumn(4)
            ' The cells alternate reference building, then evaluated building, under each
            ' two-column title. In the body, odd D.Value column numbers therefore hold reference
            ' values and even ones hold evaluated values.
            .addTCell(New Contents.ParagraphVertical("Ref. budova"))
            .addTCell(New Contents.ParagraphVertical("Hod. budova"))
            .addTCell(New Contents.ParagraphVertical("Ref. budova"))
            .addTCell(New Contents.ParagraphVertical("Hod. budova"))
            .addTCell(New Contents.ParagraphVertical("Ref. budova"))
            .addTCell(New Contents.ParagraphVertical("Hod. budova"))
            .addTCell(New Contents.ParagraphVertical("Ref. budova"))
            .addTCell(New Contents.ParagraphVertical("Hod. budova"))
            .addTCell(New Contents.ParagraphVertical("Ref. budova"))
            .addTCell(New Contents.ParagraphVertical("Hod. budova"))
            .addTCell(New Contents.ParagraphVertical("Ref. budova"))
            .addTCell(New Contents.ParagraphVertical("Hod. budova"))

            ' grids
            .addTGrid("TYPE_INNER", 0.3)
            ' The index arguments line up with table edges. 0 is the outer top or left edge, 2
            ' falls after the two header rows, and 15 falls after the fifteenth column. This rule
            ' is drawn at width 1.3 after row 2, over the columns given in the list, while the
            ' rule just above draws the rest of that edge at 0.3.
            .addTGrid("TYPE_HORIZONTAL", 1.3, 0)
            .addTGrid("TYPE_HORIZONTAL", 0.3, 2)
            .addTGrid("TYPE_HORIZONTAL", 1.3, 2, New List(Of Integer)({1, 2, 3}))
            .addTGrid("TYPE_VERTICAL", 1.3, 0)
            .addTGrid("TYPE_VERTICAL", 1.3, 15)
        End With
        ' The header is attached before the body is built; the two are passed to the table
        ' separately.
        __Table.addTHeader(head)
        ' end header


        ' body 
        Dim body As New Contents.Tables.TBody

        With body
            ' colls
            .addTColumn(20)
            ' This must be the same width list as in the header, column for column.
            .addTColumn(84)
            .addTColumn(29)
            .addTColumn(29)
            .addTColumn(29)
            .addTColumn(29)
            .addTColumn(29)
            .addTColumn(29)
            .addTColumn(29)
            .addTColumn(29)
            .addTColumn(29)
            .addTColumn(29)
            .addTColumn(29)
            .addTColumn(29)
            .addTColumn(29)

            ' rows
            .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#FFFFFF"), 67)
            ' Every body row has the same layout: three grey label cells (row number, description,
            ' unit) followed by twelve value cells in header order.
            .addTCell(New Contents.Paragraph("(1)"), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph("Potřeba energie", New Properties.AlignHorizontal("left")), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.ParagraphVertical("[MWh/rok]"), New Properties.ColorBack("#F0F0F0"))
            ' D.Value takes the data column (1–12) first and the row (1–5) second, so this cell is
            ' the heating reference-building value for row 1.
            .addTCell(New Contents.ParagraphVertical(D.Value(1, 1)))
            .addTCell(New Contents.ParagraphVertical(D.Value(2, 1)))
            .addTCell(New Contents.ParagraphVertical(D.Value(3, 1)))
            .addTCell(New Contents.ParagraphVertical(D.Value(4, 1)))
            ' Row 1 has no ventilation values. Data columns 5 and 6 are not read here, and shaded
            ' "x" cells keep the row at fifteen columns.
            .addTCell(New Contents.ParagraphVertical("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
            .addTCell(New Contents.ParagraphVertical("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
            .addTCell(New Contents.ParagraphVertical(D.Value(7, 1)))
            .addTCell(New Contents.ParagraphVertical(D.Value(8, 1)))
            .addTCell(New Contents.ParagraphVertical(D.Value(9, 1)))
            .addTCell(New Contents.ParagraphVertical(D.Value(10, 1)))
            ' In the same way, the lighting columns 11 and 12 are shown as "x" in row 1 instead of
            ' being read from D.
            .addTCell(New Contents.ParagraphVertical("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
            .addTCell(New Contents.ParagraphVertical("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))

            .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#FFFFFF"), 67)
            .addTCell(New Contents.Paragraph("(2)"), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph("Vypočtená<br>spotřeba<br>energie", New Properties.AlignHorizontal("left")), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.ParagraphVertical("[MWh/rok]"), New Properties.ColorBack("#F0F0F0"))
            ' From row 2 onward, all twelve data columns are read, with no placeholders.
            .addTCell(New Contents.ParagraphVertical(D.Value(1, 2)))
            .addTCell(New Contents.ParagraphVertical(D.Value(2, 2)))
            .addTCell(New Contents.ParagraphVertical(D.Value(3, 2)))
            .addTCell(New Contents.ParagraphVertical(D.Value(4, 2)))
            .addTCell(New Contents.ParagraphVertical(D.Value(5, 2)))
            .addTCell(New Contents.ParagraphVertical(D.Value(6, 2)))
            .addTCell(New Contents.ParagraphVertical(D.Value(7, 2)))
            .addTCell(New Contents.ParagraphVertical(D.Value(8, 2)))
            .addTCell(New Contents.ParagraphVertical(D.Value(9, 2)))
            .addTCell(New Contents.ParagraphVertical(D.Value(10, 2)))
            .addTCell(New Contents.ParagraphVertical(D.Value(11, 2)))
            .addTCell(New Contents.ParagraphVertical(D.Value(12, 2)))

            .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#FFFFFF"), 67)
            .addTCell(New Contents.Paragraph("(3)"), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph("Pomocná<br>energie", New Properties.AlignHorizontal("left")), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.ParagraphVertical("[MWh/rok]"), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.ParagraphVertical(D.Value(1, 3)))
            .addTCell(New Contents.ParagraphVertical(D.Value(2, 3)))
            .addTCell(New Contents.ParagraphVertical(D.Value(3, 3)))
            .addTCell(New Contents.ParagraphVertical(D.Value(4, 3)))
            .addTCell(New Contents.ParagraphVertical(D.Value(5, 3)))
            .addTCell(New Contents.ParagraphVertical(D.Value(6, 3)))
            .addTCell(New Contents.ParagraphVertical(D.Value(7, 3)))
            .addTCell(New Contents.ParagraphVertical(D.Value(8, 3)))
            .addTCell(New Contents.ParagraphVertical(D.Value(9, 3)))
            .addTCell(New Contents.ParagraphVertical(D.Value(10, 3)))
            .addTCell(New Contents.ParagraphVertical(D.Value(11, 3)))
            .addTCell(New Contents.ParagraphVertical(D.Value(12, 3)))

            .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#FFFFFF"), 67)
            .addTCell(New Contents.Paragraph("(4)"), New Properties.ColorBack("#F0F0F0"))
            ' The label states row 4 as row 2 plus row 3. This code does not compute that sum: it
            ' shows whatever D holds for row 4.
            .addTCell(New Contents.Paragraph("Dílčí dodaná<br>energie<br>(ř.4)=(ř.2)+(ř.3)", New Properties.AlignHorizontal("left")), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.ParagraphVertical("[MWh/rok]"), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.ParagraphVertical(D.Value(1, 4)))
            .addTCell(New Contents.ParagraphVertical(D.Value(2, 4)))
            .addTCell(New Contents.ParagraphVertical(D.Value(3, 4)))
            .addTCell(New Contents.ParagraphVertical(D.Value(4, 4)))
            .addTCell(New Contents.ParagraphVertical(D.Value(5, 4)))
            .addTCell(New Contents.ParagraphVertical(D.Value(6, 4)))
            .addTCell(New Contents.ParagraphVertical(D.Value(7, 4)))
            .addTCell(New Contents.ParagraphVertical(D.Value(8, 4)))
            .addTCell(New Contents.ParagraphVertical(D.Value(9, 4)))
            .addTCell(New Contents.ParagraphVertical(D.Value(10, 4)))
            .addTCell(New Contents.ParagraphVertical(D.Value(11, 4)))
            .addTCell(New Contents.ParagraphVertical(D.Value(12, 4)))

            .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#FFFFFF"), 67)
            .addTCell(New Contents.Paragraph("(5)"), New Properties.ColorBack("#F0F0F0"))
            ' The row-5 label describes row 4 divided by floor area. As with row 4, the values are
            ' taken from D as they are and are not derived here.
            .addTCell(New Contents.Paragraph("Měrná dílčí<br>dodaná energie<br>na celkovou<br>energeticky<br>vztažnou plochu<br>(ř.4) / m<sup>2</sup> &nbsp;", New Properties.AlignHorizontal("left")), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.ParagraphVertical("[kWh/(m2.rok)]"), New Properties.ColorBack("#F0F0F0"))
            ' Row 5 is the only row whose unit cell reads kWh per square metre per year; rows 1 to
            ' 4 use MWh per year.
            .addTCell(New Contents.ParagraphVertical(D.Value(1, 5)))
            .addTCell(New Contents.ParagraphVertical(D.Value(2, 5)))
            .addTCell(New Contents.ParagraphVertical(D.Value(3, 5)))
            .addTCell(New Contents.ParagraphVertical(D.Value(4, 5)))
            .addTCell(New Contents.ParagraphVertical(D.Value(5, 5)))
            .addTCell(New Contents.ParagraphVertical(D.Value(6, 5)))
            .addTCell(New Contents.ParagraphVertical(D.Value(7, 5)))
            .addTCell(New Contents.ParagraphVertical(D.Value(8, 5)))
            .addTCell(New Contents.ParagraphVertical(D.Value(9, 5)))
            .addTCell(New Contents.ParagraphVertical(D.Value(10, 5)))
            .addTCell(New Contents.ParagraphVertical(D.Value(11, 5)))
            .addTCell(New Contents.ParagraphVertical(D.Value(12, 5)))

            ' grids

            .addTGrid("TYPE_INNER", 0.3)
            .addTGrid("TYPE_HORIZONTAL", 0.3, 0)
            ' As in the header, a 1.3-width rule is drawn at edge 0 over the listed columns, on
            ' top of the 0.3 rule drawn along that whole edge.
            .addTGrid("TYPE_HORIZONTAL", 1.3, 0, New List(Of Integer)({1, 2, 3}))
            .addTGrid("TYPE_HORIZONTAL", 1.3, 5)
            .addTGrid("TYPE_VERTICAL", 1.3, 0)
            ' The body adds a heavy vertical rule at edge 3, after the unit column, which sets the
            ' three label columns apart from the twelve value columns. The header has no matching
            ' rule there.
            .addTGrid("TYPE_VERTICAL", 1.3, 3)
            .addTGrid("TYPE_VERTICAL", 1.3, 15)
        End With
        ' Once the body is attached, the table is complete; the block's paragraphs and table now
        ' hold this init's output.
        __Table.addTBody(body)

    End Sub

End Class
End Namespace
