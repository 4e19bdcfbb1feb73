' Builds the table of combined electricity and heat sources for the energy report: a four-row grey
' header, then two body rows for each data record. init empties __Paragraphs and calls addTable,
' which replaces __Table with a new table holding one THeader and one TBody. The header and the
' body declare the same nine column widths, so their columns line up. Rows are filled in order,
' and moveToTColumn skips cells already covered by row merges from above. Merge counts and jump
' targets therefore depend on each other and must be changed together.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

Public Class G_TechnickeSystemyBudovy_7b_KombinovanaVyrobaElektrinyATepla : Inherits Block

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Clears __Paragraphs first and then builds the table from D. Every call assigns a fresh
    ''' __Table, so calling init again rebuilds the block rather than adding to it.
    ''' </summary>
    Public Overrides Sub init(ByVal D As Dataa.Data)
        __Paragraphs.Clear()
        addTable(D)
    End Sub

    ''' <summary>
    ''' Reads D.Value(i, 1..13) for each record i. Values that form a pair, such as output and
    ''' seasonal efficiency, are stacked in the upper and lower body row of the same column.
    ''' </summary>
    Private Sub addTable(ByVal D As Dataa.Data)

        __Table = New Contents.Tables.Table()

        '--------------------------------------------------------------------------------
        '   HEADER
        '--------------------------------------------------------------------------------
        Dim H As New Contents.Tables.THeader()
        ' The widths add up to 520: 26 + 130 + seven times 52. This matches the width of the
        ' heading in the solar thermal block.
        H.addTColumn(26)
        H.addTColumn(130)
        H.addTColumn(52)
        H.addTColumn(52)
        H.addTColumn(52)
        H.addTColumn(52)
        H.addTColumn(52)
        H.addTColumn(52)
        H.addTColumn(52)
        H.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
        ' The first two cells merge all four header rows, so no later header row fills columns 1
        ' and 2.
        H.addTCell(New Contents.Paragraph("<b>Ozn.</b>"), New Properties.AlignVertical("middle"), New Properties.MergeRows(4))
        H.addTCell(New Contents.Paragraph("<b>Zdroj pro kombinovanou výrobu elektřiny a tepla</b>", New Properties.AlignHorizontal("left")), New Properties.AlignVertical("middle"), New Properties.MergeRows(4))
        ' The grey caption spans the seven columns from 3 to 9.
        H.addTCell(New Contents.Paragraph("Kogenerační jednotka mimo budovu - bilance dodávky pro hodnocenou budovu", New Properties.ColorFore("#808080")), New Properties.AlignVertical("middle"), New Properties.MergeColumns(7))
        H.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
        ' Column 3 is the first free cell in row 2. Palivo merges rows 2 to 4, so columns 1 to 3
        ' are then covered down to the bottom of the header.
        H.moveToTColumn(3)
        H.addTCell(New Contents.Paragraph("<b>Palivo</b>"), New Properties.AlignVertical("middle"), New Properties.MergeRows(3))
        H.addTCell(New Contents.Paragraph("<b>Spotřeba energie v palivu</b>"), New Properties.AlignVertical("middle"))
        H.addTCell(New Contents.Paragraph("<b>Celkový elektrický výkon / sezónní účinnost</b>"), New Properties.AlignVertical("middle"))
        H.addTCell(New Contents.Paragraph("<b>Celkový tepelný výkon / sezónní účinnost</b>"), New Properties.AlignVertical("middle"))
        H.addTCell(New Contents.Paragraph("<b>Celková sezónní účinnost  kogenerační jednotky</b>"), New Properties.AlignVertical("middle"))
        H.addTCell(New Contents.Paragraph("<b>Výroba elektřiny / z toho pro neobn. prim. energii</b>"), New Properties.AlignVertical("middle"))
        H.addTCell(New Contents.Paragraph("<b>Výroba tepla / z toho pro neobn. prim. energii</b>"), New Properties.AlignVertical("middle"))
        H.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
        ' Row 3 starts at column 4 and holds the units. Columns 4, 7, 8 and 9 merge into row 4,
        ' while columns 5 and 6 stay one row high.
        H.moveToTColumn(4)
        H.addTCell(New Contents.Paragraph("MWh/rok"), New Properties.MergeRows(2))
        H.addTCell(New Contents.Paragraph("kW<sub>e</sub>"))
        H.addTCell(New Contents.Paragraph("kW<sub>t</sub>"))
        H.addTCell(New Contents.Paragraph("%"), New Properties.MergeRows(2))
        H.addTCell(New Contents.Paragraph("MWh/rok"), New Properties.MergeRows(2))
        H.addTCell(New Contents.Paragraph("MWh/rok"), New Properties.MergeRows(2))
        H.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
        ' In row 4 only columns 5 and 6 are free. Their % cells sit under kWe and kWt, giving the
        ' efficiency half of the "output / seasonal efficiency" headings.
        H.moveToTColumn(5)
        H.addTCell(New Contents.Paragraph("%"))
        H.addTCell(New Contents.Paragraph("%"))
        ' Thin inner and outer lines in the same grey, repeated for the body at the end of
        ' addTable.
        H.addTGrid("TYPE_INNER", 0.3F, New Properties.ColorGrid("#5B5C5C"))
        H.addTGrid("TYPE_OUTER", 0.3F, New Properties.ColorGrid("#5B5C5C"))
        __Table.addTHeader(H)

        '--------------------------------------------------------------------------------
        '   BODY
        '--------------------------------------------------------------------------------
        Dim B As New Contents.Tables.TBody()
        With B

            .addTColumn(26)
            .addTColumn(130)
            .addTColumn(52)
            .addTColumn(52)
            .addTColumn(52)
            .addTColumn(52)
            .addTColumn(52)
            .addTColumn(52)
            .addTColumn(52)

            ' Despite its name, this height is used for both rows of every record, so each record
            ' is 20 + 20 high.
            Const FirstRowHeight As Integer = 20

            ' Record indexes are 1-based. When D.Count is 0 the loop does not run, and the body
            ' has only its columns and grid.
            For i As Integer = 1 To D.Count

                ' 1. radka (20 pixels)
                '------------------------
                .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), FirstRowHeight)
                ' Cells with MergeRows(2) span both rows of the record: columns 1 to 4 and column
                ' 7. The other columns get a second value in the lower row.
                .addTCell(New Contents.Paragraph(D.Value(i, 1), New Properties.AlignHorizontal("center")), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))      ' A - Ozn.
                .addTCell(New Contents.TextBox(D.Value(i, 2), New Properties.AlignHorizontal("left")), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))           ' B - Zdroj pro kombinovanou výrobu elektřiny a tepla
                ' This picks the fuel cell's style by text length. For example, a 29-character
                ' value stays at size 8, centred vertically, while one of 30 or more is shrunk to
                ' size 6 and aligned to the top.
                If D.Value(i, 3).length < 30 Then                                                                                                                                   ' C - Kogenerační jednotka mimo budovu - bilance dodávky pro hodnocenou budovu - Palivo
                    .addTCell(New Contents.Paragraph(D.Value(i, 3)), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))
                Else
                    .addTCell(New Contents.Paragraph(D.Value(i, 3), New Properties.TextSize(6)), New Properties.AlignVertical("top"), New Properties.MergeRows(2))
                End If
                .addTCell(New Contents.Paragraph(D.Value(i, 4)), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))           ' D - Kogenerační jednotka mimo budovu - bilance dodávky pro hodnocenou budovu - Spotřeba energie v palivu
                ' Fields are read out of order. The upper row takes 5, 7, 9, 10 and 12, and the
                ' lower row takes 6, 8, 11 and 13, so each pair such as 5 and 6 shares one column.
                .addTCell(New Contents.Paragraph(D.Value(i, 5)), New Properties.AlignVertical("middle"))           ' E - Kogenerační jednotka mimo budovu - bilance dodávky pro hodnocenou budovu - Celkový elektrický výkon / sezónní účinnost
                .addTCell(New Contents.Paragraph(D.Value(i, 7)), New Properties.AlignVertical("middle"))           ' G - Kogenerační jednotka mimo budovu - bilance dodávky pro hodnocenou budovu - Celkový tepelný výkon / sezónní účinnost
                .addTCell(New Contents.Paragraph(D.Value(i, 9)), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))           ' I - Kogenerační jednotka mimo budovu - bilance dodávky pro hodnocenou budovu - Celková sezónní účinnost  kogenerační jednotky
                .addTCell(New Contents.Paragraph(D.Value(i, 10)), New Properties.AlignVertical("middle"))         ' J - Kogenerační jednotka mimo budovu - bilance dodávky pro hodnocenou budovu - Výroba elektřiny / z toho pro neobn. prim. energii
                .addTCell(New Contents.Paragraph(D.Value(i, 12)), New Properties.AlignVertical("middle"))         ' L - Kogenerační jednotka mimo budovu - bilance dodávky pro hodnocenou budovu - Výroba tepla / z toho pro neobn. prim. energii
                ' 2. radka (20 pixels)
                '------------------------
                .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), FirstRowHeight, True)
                .moveToTColumn(5)
                .addTCell(New Contents.Paragraph(D.Value(i, 6)), New Properties.AlignVertical("middle"))           ' F
                .addTCell(New Contents.Paragraph(D.Value(i, 8)), New Properties.AlignVertical("middle"))           ' H
                ' Jumps past column 7, which field 9 fills through its two-row merge. Fields 11
                ' and 13 then land under fields 10 and 12.
                .moveToTColumn(8)
                .addTCell(New Contents.Paragraph(D.Value(i, 11)), New Properties.AlignVertical("middle"))          ' K
                .addTCell(New Contents.Paragraph(D.Value(i, 13)), New Properties.AlignVertical("middle"))          ' M
            Next

            .addTGrid("TYPE_INNER", 0.3F, New Properties.ColorGrid("#5B5C5C"))
            .addTGrid("TYPE_OUTER", 0.3F, New Properties.ColorGrid("#5B5C5C"))

        End With
        ' Attaches the finished body beneath the header added above.
        __Table.addTBody(B)

    End Sub

End Class

End Namespace
