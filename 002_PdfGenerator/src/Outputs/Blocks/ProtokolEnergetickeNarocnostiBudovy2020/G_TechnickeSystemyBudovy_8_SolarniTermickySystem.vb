' Builds the solar thermal system section as two tables: a one-cell title and a data table with a
' three-row header and two body rows per record. init clears __Paragraphs, then addHeading
' replaces __Heading and addTable replaces __Table, each built from scratch on every call. The
' title's single column is 520 wide, the sum of the nine data columns, so both tables share one
' width. moveToTColumn skips cells that row merges from above already cover, so merge counts and
' jump targets must be changed together.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

Public Class G_TechnickeSystemyBudovy_8_SolarniTermickySystem : Inherits Block

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Each helper assigns only its own field, so swapping the two calls would not change either
    ''' table.
    ''' </summary>
    Public Overrides Sub init(ByVal D As Dataa.Data)
        __Paragraphs.Clear()
        addHeading()
        addTable(D)
    End Sub

    Private Sub addHeading()

        __Heading = New Contents.Tables.Table()

        '--------------------------------------------------------------------------------
        '   HEADER
        '--------------------------------------------------------------------------------
        Dim H As New Contents.Tables.THeader()
        ' The single width equals 26 + 130 + seven times 52, the sum of the data columns below.
        H.addTColumn(520)
        H.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.ColorBack("#F0F0F0"))
        H.addTCell(New Contents.Paragraph("<b>SOLÁRNÍ TERMICKÝ SYSTÉM</b>"), New Properties.TextPadding(3, 3, 3, 3))
        ' Only an outer frame is drawn, at 1.3 instead of the 0.3 used in the data table, so the
        ' title box has a heavier border.
        H.addTGrid("TYPE_OUTER", 1.3F, New Properties.ColorGrid("#5B5C5C"))
        __Heading.addTHeader(H)

    End Sub

    Private Sub addTable(ByVal D As Dataa.Data)

        __Table = New Contents.Tables.Table()

        '--------------------------------------------------------------------------------
        '   HEADER
        '--------------------------------------------------------------------------------
        Dim H As New Contents.Tables.THeader()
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
        ' The first four headings merge all three header rows. Columns 5 to 9 carry their labels
        ' in row 1 only.
        H.addTCell(New Contents.Paragraph("<b>Ozn.</b>"), New Properties.AlignVertical("middle"), New Properties.MergeRows(3))
        H.addTCell(New Contents.Paragraph("<b>Solární termická soustava</b>", New Properties.AlignHorizontal("left")), New Properties.AlignVertical("middle"), New Properties.MergeRows(3))
        H.addTCell(New Contents.Paragraph("<b>Využití solární soustavy</b>"), New Properties.AlignVertical("middle"), New Properties.MergeRows(3))
        H.addTCell(New Contents.Paragraph("<b>Typ solárních termických kolektorů</b>"), New Properties.AlignVertical("middle"), New Properties.MergeRows(3))
        H.addTCell(New Contents.Paragraph("<b>Celková plocha apertury /počet ks</b>"), New Properties.AlignVertical("middle"))
        H.addTCell(New Contents.Paragraph("<b>Objem solárního zásobníku</b>"), New Properties.AlignVertical("middle"))
        H.addTCell(New Contents.Paragraph("<b>Celkový roční zisk soustavy</b>"), New Properties.AlignVertical("middle"))
        H.addTCell(New Contents.Paragraph("<b>Celkový roční využitý zisk soustavy</b>"), New Properties.AlignVertical("middle"))
        H.addTCell(New Contents.Paragraph("<b>Měrný využitý zisk k ploše apertury</b>"), New Properties.AlignVertical("middle"))
        H.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
        ' Row 2 starts at column 5. The m² cell is one row high, leaving room below it, while the
        ' other unit cells merge down to the bottom of the header.
        H.moveToTColumn(5)
        H.addTCell(New Contents.Paragraph("m<sup>2</sup>"))
        H.addTCell(New Contents.Paragraph("litry"), New Properties.MergeRows(2))
        H.addTCell(New Contents.Paragraph("MWh/rok"), New Properties.MergeRows(2))
        H.addTCell(New Contents.Paragraph("MWh/rok"), New Properties.MergeRows(2))
        H.addTCell(New Contents.Paragraph("kWh/m<sup>2</sup>.rok"), New Properties.MergeRows(2))
        ' In row 3 only column 5 is free. Its "ks" completes the "area / count" heading, with m²
        ' above ks.
        H.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"), True)
        H.moveToTColumn(5)
        H.addTCell(New Contents.Paragraph("ks"))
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

            ' Despite its name, this height is used for both rows of each record, so each record
            ' is 40 high.
            Const FirstRowHeight As Integer = 20

            ' Record indexes are 1-based. With D.Count equal to 0 the body holds only columns and
            ' grid lines.
            For i As Integer = 1 To D.Count

                ' 1. radka (20 pixels)
                '------------------------
                .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), FirstRowHeight)
                ' Every upper-row cell except column 5 merges two rows. The lower row therefore
                ' has only one free cell, for field 6.
                .addTCell(New Contents.Paragraph(D.Value(i, 1), New Properties.AlignHorizontal("center")), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))                ' A - Ozn.
                .addTCell(New Contents.TextBox(D.Value(i, 2), New Properties.AlignHorizontal("left")), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))                     ' B - Solární termická soustava
                ' Usage and collector type use TextBoxMultiline, both centred and given the same
                ' third argument 36.
                .addTCell(New Contents.TextBoxMultiline(D.Value(i, 3), New Properties.AlignHorizontal("center"), 36), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))  ' C - Využití solární soustavy
                .addTCell(New Contents.TextBoxMultiline(D.Value(i, 4), New Properties.AlignHorizontal("center"), 36), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))  ' D - Typ solárních termických kolektorů
                ' Field 5, the aperture area, sits in the upper half of column 5. Field 6 is read
                ' later for the lower half, so fields 7 to 10 fill columns 6 to 9.
                .addTCell(New Contents.Paragraph(D.Value(i, 5)), New Properties.AlignVertical("middle"))           ' E - Celková plocha apertury /počet ks
                .addTCell(New Contents.Paragraph(D.Value(i, 7)), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))           ' G - Objem solárního zásobníku
                .addTCell(New Contents.Paragraph(D.Value(i, 8)), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))           ' H - Celkový roční zisk soustavy
                .addTCell(New Contents.Paragraph(D.Value(i, 9)), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))           ' I - Celkový roční využitý zisk soustavy
                .addTCell(New Contents.Paragraph(D.Value(i, 10)), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))          ' J - Měrný využitý zisk k ploše apertury

                ' 2. radka (20 pixels)
                '------------------------
                .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), FirstRowHeight)
                .moveToTColumn(5)
                ' Places the collector count under the area, matching the m² over ks header.
                .addTCell(New Contents.TextBox(D.Value(i, 6)), New Properties.AlignVertical("middle"))           ' F - Celková plocha apertury /počet ks
            Next

            ' Same thin grey inner and outer lines as the header, so the header and body borders
            ' match.
            .addTGrid("TYPE_INNER", 0.3F, New Properties.ColorGrid("#5B5C5C"))
            .addTGrid("TYPE_OUTER", 0.3F, New Properties.ColorGrid("#5B5C5C"))

        End With
        ' Attaches the body beneath the header in __Table.
        __Table.addTBody(B)

    End Sub

End Class

End Namespace
