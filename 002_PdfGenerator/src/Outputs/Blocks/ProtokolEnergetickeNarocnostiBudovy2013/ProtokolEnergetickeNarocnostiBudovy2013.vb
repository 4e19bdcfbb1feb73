' Builds four report sections, each a block with a bold, underlined heading at size 13 and one
' table whose input cells are filled from the indexed values of the data object passed to init.
' Each block's init clears its heading list, adds the heading and then replaces its table, so
' calling init again rebuilds the block rather than appending to it. Every table adds up to a
' width of 481 (for example 123+102+98+82+76), so the blocks line up when stacked. In each table,
' grey label cells sit next to text boxes holding converted data values.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013


    ''' <summary>
    ''' Feasibility section, with one header and two bodies in one table; it reads D.Value at rows
    ''' 1–3 (columns 1–4) and rows 4–10 (column 1).
    ''' </summary>
    Public Class AnalyzaProveditelnosti
        Inherits Block

        ''' <summary>
        ''' Clearing first keeps a second init from adding the heading twice; the table needs no
        ''' clearing because addTable assigns a new instance.
        ''' </summary>
        Public Overrides Sub init(ByVal D As PdfGenerator.Dataa.Data)
            __Paragraphs.Clear()
            Call addParagraphs(D)
            Call addTable(D)
        End Sub

        Private Sub addParagraphs(D As PdfGenerator.Dataa.Data)
            Me.__Paragraphs.Add(New PdfGenerator.Contents.Paragraph("<b><u>Analýza technické, ekonomické a ekologické proveditelnosti alternativních systémů dodávek energie u nových budov a u větší změny dokončených budov</u></b>",
                                                                   New PdfGenerator.Properties.TextSize(13),
                                                                   New PdfGenerator.Properties.AlignHorizontal("left")))
        End Sub

        ''' <summary>
        ''' The header and the first body declare identical column widths so their columns line up;
        ''' the second body splits the same 481 total into three columns instead.
        ''' </summary>
        Private Sub addTable(D As PdfGenerator.Dataa.Data)
            Me.__Table = New PdfGenerator.Contents.Tables.Table

            'Hlavicka tabulky
            Dim THeader As New THeader
            With THeader

                ' Five columns: one label column followed by one column per alternative system.
                .addTColumn(123)
                .addTColumn(102)
                .addTColumn(98)
                .addTColumn(82)
                .addTColumn(76)

                .addTRow(New TextSize(10), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
                ' The first cell spans both header rows and the second spans the four system
                ' columns, so this row holds only two cells.
                .addTCell(New Paragraph("<b>Alternativní systémy</b>"), New MergeRows(2))
                .addTCell(New Paragraph("<b>Posouzení proveditelnosti</b>"), New MergeColumns(4))

                .addTRow(New TextSize(10), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
                ' Column 1 of this row is already taken by the cell merged down from the row
                ' above, so placement starts at column 2; the four cells then fill columns 2
                ' through 5.
                .moveToTColumn(2)
                .addTCell(New Paragraph("<b>Místní systémy<br>dodávky energie<br>využívající energii<br>z OZE</b>"))
                .addTCell(New Paragraph("<b>Kombinovaná<br>výroba elektřiny<br>a tepla</b>"))
                .addTCell(New Paragraph("<b>Soustava<br>zásobování<br>tepelnou<br>energií</b>"))
                .addTCell(New Paragraph("<b>Tepelné<br>čerpadlo</b>"))

                ' The fine inner grid is added first and heavier 1.3 lines are laid over it;
                ' horizontal index 2 equals this header's row count, and vertical index 5 equals
                ' its column count.
                .addTGrid("TYPE_INNER", 0.3)
                .addTGrid("TYPE_HORIZONTAL", 1.3, 0)
                .addTGrid("TYPE_HORIZONTAL", 0.3, 2)
                .addTGrid("TYPE_HORIZONTAL", 1.3, 2, New List(Of Integer)({1}))
                .addTGrid("TYPE_VERTICAL", 1.3, 0)
                .addTGrid("TYPE_VERTICAL", 1.3, 5)

            End With
            ' The header is attached before any body, which sets the order in which the parts are
            ' added to the table.
            Me.__Table.addTHeader(THeader)

            'Telo tabulky
            Dim TBody As New TBody
            With TBody

                .addTColumn(123)
                .addTColumn(102)
                .addTColumn(98)
                .addTColumn(82)
                .addTColumn(76)

                ' Rows 1–3 form a matrix: the data row is the feasibility kind (technical,
                ' economic, ecological) and the data column 1–4 is the system, in the same order
                ' as the header cells.
                .addTRow(New TextSize(10), New AlignHorizontal("center"))
                .addTCell(New Paragraph("Technická<br>proveditelnost", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
                .addTCell(New TextBox(CStr(D.Value(1, 1))))
                .addTCell(New TextBox(CStr(D.Value(1, 2))))
                .addTCell(New TextBox(CStr(D.Value(1, 3))))
                .addTCell(New TextBox(CStr(D.Value(1, 4))))

                .addTRow(New TextSize(10), New AlignHorizontal("center"))
                .addTCell(New Paragraph("Ekonomická<br>proveditelnost", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
                .addTCell(New TextBox(CStr(D.Value(2, 1))))
                .addTCell(New TextBox(CStr(D.Value(2, 2))))
                .addTCell(New TextBox(CStr(D.Value(2, 3))))
                .addTCell(New TextBox(CStr(D.Value(2, 4))))

                .addTRow(New TextSize(10), New AlignHorizontal("center"))
                .addTCell(New Paragraph("Ekologická<br>proveditelnost", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
                .addTCell(New TextBox(CStr(D.Value(3, 1))))
                .addTCell(New TextBox(CStr(D.Value(3, 2))))
                .addTCell(New TextBox(CStr(D.Value(3, 3))))
                .addTCell(New TextBox(CStr(D.Value(3, 4))))

                ' Justified, top-aligned text suits the multiline recommendation box, which can be
                ' taller than a single line.
                .addTRow(New TextSize(10), New AlignHorizontal("justified"), New AlignVertical("top"))
                .addTCell(New Paragraph("<b>Doporučení k realizaci<br>a zdůvodnění</b>", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
                ' MergeColumns(4) lets this box cover all four system columns, so the row needs
                ' only two cells: 1 label plus 4 merged makes 5.
                .addTCell(New TextBoxMultiline(CStr(D.Value(4, 1)), 370), New MergeColumns(4))

                .addTRow(New TextSize(10), New AlignHorizontal("left"))
                .addTCell(New Paragraph("<b>Datum vypracování<br>analýzy</b>"), New ColorBack("#F0F0F0"))
                .addTCell(New TextBox(CStr(D.Value(5, 1))), New MergeColumns(4))

                .addTRow(New TextSize(10), New AlignHorizontal("left"))
                .addTCell(New Paragraph("<b>Zpracovatel analýzy</b>"), New ColorBack("#F0F0F0"))
                .addTCell(New TextBox(CStr(D.Value(6, 1))), New MergeColumns(4))

                ' This body has six rows, so horizontal index 6 matches its row count; the heavy
                ' vertical line at index 1 separates the label column from the data.
                .addTGrid("TYPE_INNER", 0.3)
                .addTGrid("TYPE_HORIZONTAL", 0.3, 0)
                .addTGrid("TYPE_HORIZONTAL", 1.3, 0, New List(Of Integer)({1}))
                .addTGrid("TYPE_HORIZONTAL", 0.3, 6)
                .addTGrid("TYPE_VERTICAL", 1.3, 0)
                .addTGrid("TYPE_VERTICAL", 1.3, 1)
                .addTGrid("TYPE_VERTICAL", 1.3, 5)

            End With
            Me.__Table.addTBody(TBody)

            'Telo tabulky (druhe)
            TBody = New TBody
            With TBody

                ' 123+217+141 = 481; the first width matches the label column above so the left
                ' edge lines up.
                .addTColumn(123)
                .addTColumn(217)
                .addTColumn(141)

                .addTRow(New TextSize(10), New AlignHorizontal("center"))
                ' This label spans all four rows of this body, so rows 2–4 start at column 2.
                .addTCell(New Paragraph("<b>Energetický posudek</b>", New AlignHorizontal("left")), New MergeRows(4), New ColorBack("#F0F0F0"))
                .addTCell(New Paragraph("Povinnost vypracovat energetický posudek", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
                ' D.Value rows 7–10 fill the value column of this body, one row each, always
                ' reading column 1.
                .addTCell(New TextBox(CStr(D.Value(7, 1))))

                .addTRow(New TextSize(10), New AlignHorizontal("center"))
                .moveToTColumn(2)
                .addTCell(New Paragraph("Energetický posudek je součástí analýzy", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
                .addTCell(New TextBox(CStr(D.Value(8, 1))))

                .addTRow(New TextSize(10), New AlignHorizontal("left"))
                .moveToTColumn(2)
                .addTCell(New Paragraph("Datum vypracování energetického posudku"), New ColorBack("#F0F0F0"))
                .addTCell(New TextBox(CStr(D.Value(9, 1))))

                .addTRow(New TextSize(10), New AlignHorizontal("left"))
                .moveToTColumn(2)
                .addTCell(New Paragraph("Zpracovatel energetického posudku"), New ColorBack("#F0F0F0"))
                .addTCell(New TextBox(CStr(D.Value(10, 1))))

                ' Horizontal index 4 and vertical index 3 equal this body's row and column counts;
                ' the vertical line at index 2 separates the sub-labels from the values.
                .addTGrid("TYPE_INNER", 0.3)
                .addTGrid("TYPE_HORIZONTAL", 0.3, 0)
                .addTGrid("TYPE_HORIZONTAL", 1.3, 0, New List(Of Integer)({1, 3}))
                .addTGrid("TYPE_HORIZONTAL", 1.3, 4)
                .addTGrid("TYPE_VERTICAL", 1.3, 0)
                .addTGrid("TYPE_VERTICAL", 1.3, 2)
                .addTGrid("TYPE_VERTICAL", 1.3, 3)

            End With
            Me.__Table.addTBody(TBody)

        End Sub

    End Class

    ''' <summary>
    ''' Notes section: a single full-width multiline box filled from D.Value(1, 1).
    ''' </summary>
    Public Class Poznamky
        Inherits Block

        Public Overrides Sub init(ByVal D As PdfGenerator.Dataa.Data)
            __Paragraphs.Clear()
            Call addParagraphs(D)
            Call addTable(D)
        End Sub

        Private Sub addParagraphs(D As PdfGenerator.Dataa.Data)
            Me.__Paragraphs.Add(New PdfGenerator.Contents.Paragraph("<b><u>Poznámky</u></b>",
                                                                   New PdfGenerator.Properties.TextSize(13),
                                                                   New PdfGenerator.Properties.AlignHorizontal("left")))
        End Sub

        Private Sub addTable(D As PdfGenerator.Dataa.Data)
            Me.__Table = New PdfGenerator.Contents.Tables.Table

            'Telo tabulky
            Dim TBody As New TBody
            With TBody

                ' One column spanning the whole 481 width.
                .addTColumn(481)

                .addTRow(New TextSize(10), New AlignHorizontal("left"))
                .addTCell(New TextBoxMultiline(CStr(D.Value(1, 1)), 140))

                ' Only an outer frame is drawn, because the single cell has no inner lines to
                ' show.
                .addTGrid("TYPE_OUTER", 1.3)

            End With
            Me.__Table.addTBody(TBody)

        End Sub
    End Class

    ''' <summary>
    ''' Single-row section pairing a label with the document date taken from D.Value(1, 1).
    ''' </summary>
    Public Class DatumVypracovaniPrukazu
        Inherits Block

        Public Overrides Sub init(ByVal D As PdfGenerator.Dataa.Data)
            __Paragraphs.Clear()
            Call addParagraphs(D)
            Call addTable(D)
        End Sub

        Private Sub addParagraphs(D As PdfGenerator.Dataa.Data)
            Me.__Paragraphs.Add(New PdfGenerator.Contents.Paragraph("<b><u>Datum vypracování průkazu</u></b>",
                                                                   New PdfGenerator.Properties.TextSize(13),
                                                                   New PdfGenerator.Properties.AlignHorizontal("left")))
        End Sub

        Private Sub addTable(D As PdfGenerator.Dataa.Data)
            Me.__Table = New PdfGenerator.Contents.Tables.Table

            'Telo tabulky
            Dim TBody As New TBody
            With TBody

                ' 191+290 = 481; the identification block uses the same split, so both two-column
                ' tables align.
                .addTColumn(191)
                .addTColumn(290)

                .addTRow(New TextSize(11), New AlignHorizontal("left"))
                .addTCell(New Paragraph("Datum vypracování průkazu"), New ColorBack("#F0F0F0"))
                ' The label row uses size 11, while the value box passes its own size 10, which
                ' differs from the row's setting.
                .addTCell(New TextBox(CStr(D.Value(1, 1)), New TextSize(10)))

                .addTGrid("TYPE_INNER", 0.3)
                .addTGrid("TYPE_VERTICAL", 1.3, 1)
                ' The inner grid is added first, then a heavy divider after the label column and a
                ' heavy outer frame.
                .addTGrid("TYPE_OUTER", 1.3)

            End With
            Me.__Table.addTBody(TBody)

        End Sub
    End Class

    ''' <summary>
    ''' Identification section: name and authorization number come from D.Value rows 1 and 2, column
    ''' 1, and a blank signature row follows.
    ''' </summary>
    Public Class IdentifikacniUdajeEnergetickehoSpecialisty
        Inherits Block

        Public Overrides Sub init(ByVal D As PdfGenerator.Dataa.Data)
            __Paragraphs.Clear()
            Call addParagraphs(D)
            Call addTable(D)
        End Sub

        Private Sub addParagraphs(D As PdfGenerator.Dataa.Data)
            Me.__Paragraphs.Add(New PdfGenerator.Contents.Paragraph("<b><u>Identifikační údaje energetického specialisty, který zpracoval průkaz</u></b>",
                                                                   New PdfGenerator.Properties.TextSize(13),
                                                                   New PdfGenerator.Properties.AlignHorizontal("left")))
        End Sub

        Private Sub addTable(D As PdfGenerator.Dataa.Data)
            Me.__Table = New PdfGenerator.Contents.Tables.Table

            'Telo tabulky
            Dim TBody As New TBody
            With TBody

                .addTColumn(191)
                .addTColumn(290)

                .addTRow(New TextSize(11), New AlignHorizontal("left"))
                .addTCell(New Paragraph("Jméno a příjmení"), New ColorBack("#F0F0F0"))
                .addTCell(New TextBox(CStr(D.Value(1, 1))))

                .addTRow(New TextSize(11), New AlignHorizontal("left"))
                .addTCell(New Paragraph("Číslo oprávnění MPO"), New ColorBack("#F0F0F0"))
                .addTCell(New TextBox(CStr(D.Value(2, 1))))

                .addTRow(New TextSize(11), New AlignHorizontal("left"))
                ' The padding on this label cell is larger than on the other rows' labels; it is
                ' the only size setting in the signature row.
                .addTCell(New Paragraph("Podpis energetického specialisty"), New TextPadding(13, 3, 13, 3), New ColorBack("#F0F0F0"))
                ' The empty paragraph keeps the row's second column filled without data, leaving
                ' the space blank for a signature.
                .addTCell(New Paragraph(""))

                .addTGrid("TYPE_INNER", 0.3)
                .addTGrid("TYPE_VERTICAL", 1.3, 1)
                .addTGrid("TYPE_OUTER", 1.3)

            End With
            Me.__Table.addTBody(TBody)

        End Sub

    End Class

End Namespace
