' Defines five report blocks derived from Block. Each init override clears the inherited paragraph
' list and then builds its layout into the inherited __Heading and, where it has one, __Table
' fields. Every table is built the same way: declare column widths, add rows carrying text-size,
' alignment and background properties, add cells in column order, set grid lines, then attach the
' section (THeader or TBody) to its Table. The two data-driven blocks read cells through
' D.Value(row, column) with 1-based indices, while the three heading-only blocks ignore D and emit
' fixed text. Column widths in every section sum to 520.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

Partial Public Class F_ObalkaBudovy_1_StenyVnejsi
    Inherits PdfGenerator.Outputs.Blocks.Block


    ''' <summary>
    ''' Rebuilds the block from D on each call. Both helpers assign fresh Table objects to __Heading
    ''' and __Table, so calling init again replaces the earlier layout instead of appending to it.
    ''' </summary>
    Public Overrides Sub init(ByVal D As PdfGenerator.Dataa.Data)
        __Paragraphs.Clear()

        addHeading(D)
        addTable(D)

    End Sub

    ''' <summary>
    ''' Builds a one-row, three-column title bar whose middle cell shows D.Value(1, 1) in bold and
    ''' centred. Data row 1 is used only here, which is why addTable starts reading at row 2. The
    ''' first width, 260, equals 26 + 130 + 52 + 52, so the middle cell sits exactly above the fifth
    ''' body column.
    ''' </summary>
    Private Sub addHeading(ByVal D As PdfGenerator.Dataa.Data)

        __Heading = New PdfGenerator.Contents.Tables.Table()
        Dim T As New PdfGenerator.Contents.Tables.THeader()
        T.addTColumn(260)
        T.addTColumn(52)
        T.addTColumn(208)

        T.addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("left"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
        T.addTCell(New PdfGenerator.Contents.Paragraph("<b>STĚNY VNĚJŠÍ</b>"), New PdfGenerator.Properties.TextPadding(3, 3, 3, 3))
        T.addTCell(New PdfGenerator.Contents.Paragraph("<b>" & D.Value(1, 1) & "</b>", New PdfGenerator.Properties.AlignHorizontal("center")), New PdfGenerator.Properties.TextPadding(3, 3, 3, 3))
        ' The empty cell fills the third declared column so the title row spans the full 520
        ' width.
        T.addTCell(New PdfGenerator.Contents.Paragraph(""), New PdfGenerator.Properties.TextPadding(3, 3, 3, 3))
        ' The title bar gets a heavy 1.3 outline with 0.3 inner lines, while the body below uses
        ' 0.3 for both.
        T.addTGrid("TYPE_OUTER", 1.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
        T.addTGrid("TYPE_INNER", 0.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
        __Heading.addTHeader(T)

    End Sub


    ''' <summary>
    ''' Lays out nine columns (26 + 130 + 7 × 52 = 520) and adds one table row per data row from 2
    ''' to D.Count(). Each row consumes eleven data columns, because columns 8 and 10 are not
    ''' printed but supply the foreground colour for the values from columns 7 and 9.
    ''' </summary>
    Private Sub addTable(ByVal D As PdfGenerator.Dataa.Data)

        __Table = New PdfGenerator.Contents.Tables.Table()
        Dim T As New PdfGenerator.Contents.Tables.TBody()

        With T
            .addTColumn(26)
            .addTColumn(130)
            .addTColumn(52)
            .addTColumn(52)
            .addTColumn(52)
            .addTColumn(52)
            .addTColumn(52)
            .addTColumn(52)
            .addTColumn(52)

            ' The counter runs from 1 to Count − 1 and every read uses r + 1, so data rows
            ' 2..Count are rendered. For example, Count = 4 gives r = 1, 2, 3, which reads rows 2,
            ' 3 and 4. With Count of 1 or less the loop does not run, and the body has columns but
            ' no rows.
            For r As Integer = 1 To D.Count() - 1
                .addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("center"))
                ' Cells fill the declared columns left to right in the order they are added, so
                ' reordering these calls moves values under different widths.
                .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(r + 1, 1)), New PdfGenerator.Properties.AlignVertical("middle"))
                ' The widest column uses a TextBox instead of a Paragraph and overrides the row's
                ' centre alignment with left alignment.
                .addTCell(New PdfGenerator.Contents.TextBox(D.Value(r + 1, 2), New PdfGenerator.Properties.AlignHorizontal("left")), New PdfGenerator.Properties.AlignVertical("middle"))
                ' Data columns 3 and 4 print in grey #808080; the remaining values use the default
                ' colour.
                .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(r + 1, 3), New PdfGenerator.Properties.ColorFore("#808080")), New PdfGenerator.Properties.AlignVertical("middle"))
                .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(r + 1, 4), New PdfGenerator.Properties.ColorFore("#808080")), New PdfGenerator.Properties.AlignVertical("middle"))
                .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(r + 1, 5)), New PdfGenerator.Properties.AlignVertical("middle"))
                .addTCell(New PdfGenerator.Contents.Paragraph("<b>" & D.Value(r + 1, 6) & "</b>"), New PdfGenerator.Properties.AlignVertical("middle"))
                ' The colour string is taken from data column 8, so each row can tint this bold
                ' value on its own.
                .addTCell(New PdfGenerator.Contents.Paragraph("<b>" & D.Value(r + 1, 7) & "</b>", New PdfGenerator.Properties.ColorFore(D.Value(r + 1, 8))), New PdfGenerator.Properties.AlignVertical("middle"))
                ' Same pattern as the previous cell, with the colour taken from data column 10.
                .addTCell(New PdfGenerator.Contents.Paragraph("<b>" & D.Value(r + 1, 9) & "</b>", New PdfGenerator.Properties.ColorFore(D.Value(r + 1, 10))), New PdfGenerator.Properties.AlignVertical("middle"))
                ' Data column 11 lands in the ninth table column, because columns 8 and 10 were
                ' consumed as colours.
                .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(r + 1, 11)), New PdfGenerator.Properties.AlignVertical("middle"))

            Next

            .addTGrid("TYPE_INNER", 0.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
            .addTGrid("TYPE_OUTER", 0.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
        End With

        __Table.addTBody(T)

    End Sub

End Class


Partial Public Class D_RocniPrubehDodaneEnergie_1a_BilanceDleEnergonositelu
    Inherits PdfGenerator.Outputs.Blocks.Block


    ''' <summary>
    ''' Builds a fixed title heading, then the data table. D is only needed by addTable.
    ''' </summary>
    Public Overrides Sub init(ByVal D As PdfGenerator.Dataa.Data)
        __Paragraphs.Clear()

        addHeading()
        addTable(D)

    End Sub

    ''' <summary>
    ''' A single full-width (520) header cell holding a fixed bold title; no data is read.
    ''' </summary>
    Private Sub addHeading()

        __Heading = New PdfGenerator.Contents.Tables.Table()
        Dim T As New PdfGenerator.Contents.Tables.THeader()
        T.addTColumn(520)

        T.addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("left"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
        T.addTCell(New PdfGenerator.Contents.Paragraph("<b>BILANCE DLE ENERGONOSITELŮ</b>"), New PdfGenerator.Properties.TextPadding(3, 3, 3, 3))
        T.addTGrid("TYPE_OUTER", 1.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
        __Heading.addTHeader(T)

    End Sub


    ''' <summary>
    ''' Builds a two-row column header and a body that share the same thirteen widths (98 + 11 × 35
    ''' + 37 = 520, with 37 in the eighth position). The two width lists must stay identical, or the
    ''' header labels drift away from the values beneath them.
    ''' </summary>
    Private Sub addTable(ByVal D As PdfGenerator.Dataa.Data)

        __Table = New PdfGenerator.Contents.Tables.Table()


        Dim tHeader As New PdfGenerator.Contents.Tables.THeader()
        With tHeader
            .addTColumn(98)
            .addTColumn(35)
            .addTColumn(35)
            .addTColumn(35)
            .addTColumn(35)
            .addTColumn(35)
            .addTColumn(35)
            .addTColumn(37)
            .addTColumn(35)
            .addTColumn(35)
            .addTColumn(35)
            .addTColumn(35)
            .addTColumn(35)

            .addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("center"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
            ' The first cell spans both header rows and the second spans the twelve value columns,
            ' so this first header row holds only two cells.
            .addTCell(New PdfGenerator.Contents.Paragraph(""), New PdfGenerator.Properties.MergeRows(2))
            .addTCell(New PdfGenerator.Contents.Paragraph("<b>Dodaná energie v MWh/rok</b>"), New PdfGenerator.Properties.MergeColumns(12))
            .addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("center"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
            ' Column 1 of this row is already covered by the row-merged cell above, so the cursor
            ' moves to column 2 and the twelve month labels start there.
            .moveToTColumn(2)
            .addTCell(New PdfGenerator.Contents.Paragraph("<b>Leden</b>"))
            .addTCell(New PdfGenerator.Contents.Paragraph("<b>Únor</b>"))
            .addTCell(New PdfGenerator.Contents.Paragraph("<b>Březen</b>"))
            .addTCell(New PdfGenerator.Contents.Paragraph("<b>Duben</b>"))
            .addTCell(New PdfGenerator.Contents.Paragraph("<b>Květen</b>"))
            .addTCell(New PdfGenerator.Contents.Paragraph("<b>Červen</b>"))
            .addTCell(New PdfGenerator.Contents.Paragraph("<b>Červenec</b>"))
            .addTCell(New PdfGenerator.Contents.Paragraph("<b>Srpen</b>"))
            .addTCell(New PdfGenerator.Contents.Paragraph("<b>Září</b>"))
            .addTCell(New PdfGenerator.Contents.Paragraph("<b>Říjen</b>"))
            .addTCell(New PdfGenerator.Contents.Paragraph("<b>Listopad</b>"))
            .addTCell(New PdfGenerator.Contents.Paragraph("<b>Prosinec</b>"))

            ' The header and the body use the same thin 0.3 inner and outer grid.
            .addTGrid("TYPE_INNER", 0.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
            .addTGrid("TYPE_OUTER", 0.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
        End With


        ' Unlike F_ObalkaBudovy_1_StenyVnejsi, the column header belongs to __Table itself, while
        ' __Heading holds only the title bar.
        __Table.addTHeader(tHeader)


        Dim T As New PdfGenerator.Contents.Tables.TBody()

        With T
            .addTColumn(98)
            .addTColumn(35)
            .addTColumn(35)
            .addTColumn(35)
            .addTColumn(35)
            .addTColumn(35)
            .addTColumn(35)
            .addTColumn(37)
            .addTColumn(35)
            .addTColumn(35)
            .addTColumn(35)
            .addTColumn(35)
            .addTColumn(35)

            ' This loop reads rows 1..Count with no offset, so every data row is shown. Row 1 is
            ' printed with all thirteen values in bold. Each later row is grey with only its label
            ' bold. For example, Count = 3 gives one bold row and two grey rows, and Count = 0
            ' adds no body rows.
            For r As Integer = 1 To D.Count()
                .addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("center"))
                If (r = 1) Then
                    ' Only the label column is left-aligned; the twelve value cells keep the row's
                    ' centre alignment.
                    .addTCell(New PdfGenerator.Contents.Paragraph("<b>" & D.Value(r, 1) & "</b>", New PdfGenerator.Properties.AlignHorizontal("left")))
                    .addTCell(New PdfGenerator.Contents.Paragraph("<b>" & D.Value(r, 2) & "</b>"))
                    .addTCell(New PdfGenerator.Contents.Paragraph("<b>" & D.Value(r, 3) & "</b>"))
                    .addTCell(New PdfGenerator.Contents.Paragraph("<b>" & D.Value(r, 4) & "</b>"))
                    .addTCell(New PdfGenerator.Contents.Paragraph("<b>" & D.Value(r, 5) & "</b>"))
                    .addTCell(New PdfGenerator.Contents.Paragraph("<b>" & D.Value(r, 6) & "</b>"))
                    .addTCell(New PdfGenerator.Contents.Paragraph("<b>" & D.Value(r, 7) & "</b>"))
                    .addTCell(New PdfGenerator.Contents.Paragraph("<b>" & D.Value(r, 8) & "</b>"))
                    .addTCell(New PdfGenerator.Contents.Paragraph("<b>" & D.Value(r, 9) & "</b>"))
                    .addTCell(New PdfGenerator.Contents.Paragraph("<b>" & D.Value(r, 10) & "</b>"))
                    .addTCell(New PdfGenerator.Contents.Paragraph("<b>" & D.Value(r, 11) & "</b>"))
                    .addTCell(New PdfGenerator.Contents.Paragraph("<b>" & D.Value(r, 12) & "</b>"))
                    .addTCell(New PdfGenerator.Contents.Paragraph("<b>" & D.Value(r, 13) & "</b>"))
                Else
                    ' The label stays bold but turns grey, which matches the plain grey values
                    ' that follow.
                    .addTCell(New PdfGenerator.Contents.Paragraph("<b>" & D.Value(r, 1) & "</b>", New PdfGenerator.Properties.AlignHorizontal("left"), New PdfGenerator.Properties.ColorFore("#808080")))
                    .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(r, 2), New PdfGenerator.Properties.ColorFore("#808080")))
                    .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(r, 3), New PdfGenerator.Properties.ColorFore("#808080")))
                    .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(r, 4), New PdfGenerator.Properties.ColorFore("#808080")))
                    .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(r, 5), New PdfGenerator.Properties.ColorFore("#808080")))
                    .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(r, 6), New PdfGenerator.Properties.ColorFore("#808080")))
                    .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(r, 7), New PdfGenerator.Properties.ColorFore("#808080")))
                    .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(r, 8), New PdfGenerator.Properties.ColorFore("#808080")))
                    .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(r, 9), New PdfGenerator.Properties.ColorFore("#808080")))
                    .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(r, 10), New PdfGenerator.Properties.ColorFore("#808080")))
                    .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(r, 11), New PdfGenerator.Properties.ColorFore("#808080")))
                    .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(r, 12), New PdfGenerator.Properties.ColorFore("#808080")))
                    .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(r, 13), New PdfGenerator.Properties.ColorFore("#808080")))
                End If
            Next

            ' The body grid repeats the header's settings, so the two sections join with the same
            ' line weights.
            .addTGrid("TYPE_INNER", 0.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
            .addTGrid("TYPE_OUTER", 0.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
        End With

        __Table.addTBody(T)

    End Sub

End Class

Partial Public Class G_TechnickeSystemyBudovy_1a_VytapeniNadpis
    Inherits PdfGenerator.Outputs.Blocks.Block


    ''' <summary>
    ''' Ignores D and builds only the heading; __Table is not assigned here.
    ''' </summary>
    Public Overrides Sub init(ByVal D As PdfGenerator.Dataa.Data)
        __Paragraphs.Clear()
        addHeading()
    End Sub


    ''' <summary>
    ''' Two sections are attached to __Heading: a header with the bold title and a 1.3 outline, and
    ''' a one-row body carrying a fixed italic note.
    ''' </summary>
    Private Sub addHeading()

        __Heading = New PdfGenerator.Contents.Tables.Table()
        Dim T As New PdfGenerator.Contents.Tables.THeader()
        T.addTColumn(520)

        T.addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("left"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
        T.addTCell(New PdfGenerator.Contents.Paragraph("<b>VYTÁPĚNÍ</b>"), New PdfGenerator.Properties.TextPadding(3, 3, 3, 3))
        T.addTGrid("TYPE_OUTER", 1.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))

        __Heading.addTHeader(T)

        Dim TB As New PdfGenerator.Contents.Tables.TBody()
        TB.addTColumn(520)

        TB.addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("left"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
        TB.addTCell(New PdfGenerator.Contents.Paragraph("<i>V případě, že je zdrojem tepla zařízení pro kombinovanou výrobu tepla a elektřiny nebo solární systém, jsou bilance uvedeny v samostatné tabulce.</i>"))
        TB.addTGrid("TYPE_OUTER", 0.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
        ' The body adds a 1.3 horizontal rule, matching the header's outline weight, while its own
        ' outline stays at 0.3.
        TB.addTGrid("TYPE_HORIZONTAL", 1.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"), 0)
        __Heading.addTBody(TB)


    End Sub


End Class

Partial Public Class G_TechnickeSystemyBudovy_2a_ChlazeniNadpis
    Inherits PdfGenerator.Outputs.Blocks.Block


    ''' <summary>
    ''' Heading-only block with just the title header and no note body.
    ''' </summary>
    Public Overrides Sub init(ByVal D As PdfGenerator.Dataa.Data)
        __Paragraphs.Clear()
        addHeading()
    End Sub


    Private Sub addHeading()

        __Heading = New PdfGenerator.Contents.Tables.Table()
        Dim T As New PdfGenerator.Contents.Tables.THeader()
        T.addTColumn(520)

        T.addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("left"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
        T.addTCell(New PdfGenerator.Contents.Paragraph("<b>CHLAZENÍ</b>"), New PdfGenerator.Properties.TextPadding(3, 3, 3, 3))
        T.addTGrid("TYPE_OUTER", 1.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))

        __Heading.addTHeader(T)

    End Sub

End Class

Partial Public Class G_TechnickeSystemyBudovy_5a_PripravaTepleVodyNadpis
    Inherits PdfGenerator.Outputs.Blocks.Block


    ''' <summary>
    ''' Same structure as G_TechnickeSystemyBudovy_1a_VytapeniNadpis: a bold title header followed
    ''' by a body with the same italic note and the same grid settings.
    ''' </summary>
    Public Overrides Sub init(ByVal D As PdfGenerator.Dataa.Data)
        __Paragraphs.Clear()
        addHeading()
    End Sub


    Private Sub addHeading()

        __Heading = New PdfGenerator.Contents.Tables.Table()
        Dim T As New PdfGenerator.Contents.Tables.THeader()
        T.addTColumn(520)

        T.addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("left"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
        T.addTCell(New PdfGenerator.Contents.Paragraph("<b>PŘÍPRAVA TEPLÉ VODY</b>"), New PdfGenerator.Properties.TextPadding(3, 3, 3, 3))
        T.addTGrid("TYPE_OUTER", 1.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))

        __Heading.addTHeader(T)

        ' The note body uses the same 520 width as the header, so the two sections stack flush.
        Dim TB As New PdfGenerator.Contents.Tables.TBody()
        TB.addTColumn(520)

        TB.addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("left"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
        TB.addTCell(New PdfGenerator.Contents.Paragraph("<i>V případě, že je zdrojem tepla zařízení pro kombinovanou výrobu tepla a elektřiny nebo solární systém, jsou bilance uvedeny v samostatné tabulce.</i>"))
        TB.addTGrid("TYPE_OUTER", 0.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
        TB.addTGrid("TYPE_HORIZONTAL", 1.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"), 0)
        __Heading.addTBody(TB)

    End Sub

End Class

End Namespace
