' Builds the PDF block for the calculation zones. It has a one-column heading table with a title
' bar and an italic explanatory note, and a seven-column table with one row for each zone record
' in D. init clears the paragraphs, then runs addHeading and then addTable. Each builder replaces
' its field with a new Table object. Every table in the block is 520 units wide, so the heading
' and the data table share the same edges.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

    Public Class A_IdentifikacniUdaje_4_VypoctoveZony
        Inherits Block


#Region "RUN"

        ''' <summary>
        ''' Rebuilds the block from D on each run. addHeading and addTable assign new Table objects
        ''' instead of appending to the old ones, so calling init again does not duplicate rows.
        ''' </summary>
        Public Overrides Sub init(ByVal D As Dataa.Data)

            __Paragraphs.Clear()

            addHeading()
            addTable(D)

        End Sub

#End Region

#Region "CREATE HEADING Identifikační údaje – 4. Výpočtové zóny"

        Private Sub addHeading()

            ' The heading is a single 520-wide column, which matches the data table below (26 +
            ' 130 + 156 + 4 × 52 = 520). Its header row holds the title and its body row holds the
            ' note.
            __Heading = New Contents.Tables.Table()

            Dim th As New Contents.Tables.THeader()

            th.addTColumn(520)

            th.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.ColorBack("#F0F0F0"))
            th.addTCell(New Contents.Paragraph("<b>VÝPOČTOVÉ ZÓNY</b>"), New Properties.TextPadding(3, 3, 3, 3))

            ' The title row gets a heavier 1.3 outer frame. The note row below uses a 0.3 frame
            ' plus a 1.3 horizontal rule.
            th.addTGrid("TYPE_OUTER", 1.3, New Properties.ColorGrid("#5B5C5C"))

            __Heading.addTHeader(th)

            Dim tb As New Contents.Tables.TBody()

            tb.addTColumn(520)

            tb.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.ColorBack("#F0F0F0"))
            tb.addTCell(New Contents.Paragraph("<i>Energetická náročnost budovy a hodnocení obálky je vypočteno pro budovu jako celek, která se při výpočtu může členit do dílčích zón. Budova je členěna<br />na <b>zóny s upravovaným vnitřním prostředím</b> (vytápění, chlazení), které mají definovanou návrhovou vnitřní teplotu dle ČSN 730540-3 a na <b>zóny nevytápěné</b>. Zónám jsou přiřazeny profily typického užívání.</i>"))

            tb.addTGrid("TYPE_OUTER", 0.3, New Properties.ColorGrid("#5B5C5C"))
            tb.addTGrid("TYPE_HORIZONTAL", 1.3, New Properties.ColorGrid("#5B5C5C"), 0)

            __Heading.addTBody(tb)

        End Sub

#End Region

#Region "CHANGE LEVEL"

#End Region

#Region "CREATE TABLE Identifikační údaje – 4. Výpočtové zóny"

        Private Sub addTable(ByVal D As Dataa.Data)

            __Table = New Contents.Tables.Table()

            ' H E A D E R

            Dim th As New Contents.Tables.THeader()

            ' Seven columns that total 520. The body declares the same widths in the same order,
            ' which keeps the header cells over their data columns.
            th.addTColumn(26)
            th.addTColumn(130)
            th.addTColumn(156)
            th.addTColumn(52)
            th.addTColumn(52)
            th.addTColumn(52)
            th.addTColumn(52)

            th.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))

            ' The first header row fills all seven columns. Three cells are merged down two rows,
            ' "Úprava vnitřního prostředí" is merged across columns 4 and 5, and temperature and
            ' area take the last two.
            th.addTCell(New Contents.Paragraph("<b>Ozn.</b>"), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))
            th.addTCell(New Contents.Paragraph("<b>Označení zóny</b>", New Properties.AlignHorizontal("left")), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))
            th.addTCell(New Contents.Paragraph("<b>Typ zóny dle ČSN 73 0331-1</b>", New Properties.AlignHorizontal("left")), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))
            th.addTCell(New Contents.Paragraph("<b>Úprava vnitřního prostředí</b>"), New Properties.AlignVertical("middle"), New Properties.MergeColumns(2))
            th.addTCell(New Contents.Paragraph("<b>Návrhová vnitř. teplota pro vytápění</b>"), New Properties.AlignVertical("middle"))
            th.addTCell(New Contents.Paragraph("<b>Energeticky vztažná plocha</b>"), New Properties.AlignVertical("middle"))

            th.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
            ' Column 4 is the first column not covered by the three row-merged cells, so the
            ' second header row starts there. Heating and cooling land under the merged cell, and
            ' the °C and m² units land under the last two headings.
            th.moveToTColumn(4)
            th.addTCell(New Contents.Paragraph("<b>Vytápění</b>"), New Properties.AlignVertical("middle"))
            th.addTCell(New Contents.Paragraph("<b>Chlazení</b>"), New Properties.AlignVertical("middle"))
            th.addTCell(New Contents.Paragraph("°C"), New Properties.AlignVertical("middle"))
            th.addTCell(New Contents.Paragraph("m<sup>2</sup>"), New Properties.AlignVertical("middle"))

            th.addTGrid("TYPE_INNER", 0.3, New Properties.ColorGrid("#5B5C5C"))
            th.addTGrid("TYPE_OUTER", 0.3, New Properties.ColorGrid("#5B5C5C"))

            __Table.addTHeader(th)

            Dim tb As New Contents.Tables.TBody()

            ' B O D Y

            With tb

                .addTColumn(26)
                .addTColumn(130)
                .addTColumn(156)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)

                ' One row per record, with 1-based indices. When D.Count() is 0 the loop never
                ' runs, and the body holds only its columns and grid.
                For i As Integer = 1 To D.Count()

                    ' A record whose first value contains a period, such as "1.2", takes the first
                    ' branch. It is drawn in 7-point grey with "-" in the heating and cooling
                    ' columns, and values 4 and 5 are not read. Any other record is drawn in
                    ' 8-point text, with checkboxes built from values 4 and 5.
                    If D.Value(i, 1).contains(".") Then

                        .addTRow(New Properties.TextSize(7), New Properties.AlignHorizontal("center"))
                        .addTCell(New Contents.Paragraph(D.Value(i, 1), New Properties.ColorFore("#8A8A8B")))
                        .addTCell(New Contents.TextBox(D.Value(i, 2), New Properties.AlignHorizontal("left")))
                        .addTCell(New Contents.TextBox(D.Value(i, 3), New Properties.AlignHorizontal("left")))
                        .addTCell(New Contents.Paragraph("-", New Properties.ColorFore("#8A8A8B")))
                        .addTCell(New Contents.Paragraph("-", New Properties.ColorFore("#8A8A8B")))
                        .addTCell(New Contents.Paragraph(D.Value(i, 6), New Properties.ColorFore("#8A8A8B")))
                        .addTCell(New Contents.Paragraph(D.Value(i, 7), New Properties.ColorFore("#8A8A8B")))

                    Else

                        .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"))
                        .addTCell(New Contents.Paragraph(D.Value(i, 1)))
                        .addTCell(New Contents.TextBox(D.Value(i, 2), New Properties.AlignHorizontal("left")))
                        .addTCell(New Contents.TextBox(D.Value(i, 3), New Properties.AlignHorizontal("left")))
                        .addTCell(New Contents.CheckBox(D.Value(i, 4), True))
                        .addTCell(New Contents.CheckBox(D.Value(i, 5), True))
                        .addTCell(New Contents.Paragraph(D.Value(i, 6)))
                        .addTCell(New Contents.Paragraph(D.Value(i, 7)))

                    End If

                Next

                ' The grid is added after all rows, so the thin inner and outer lines frame every
                ' zone row.
                .addTGrid("TYPE_INNER", 0.3, New Properties.ColorGrid("#5B5C5C"))
                .addTGrid("TYPE_OUTER", 0.3, New Properties.ColorGrid("#5B5C5C"))

            End With

            __Table.addTBody(tb)

        End Sub

#End Region

    End Class

End Namespace
