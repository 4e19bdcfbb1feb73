' Builds the heating-mode energy balance block: a titled box with an explanatory note, then a
' two-sided table setting energy losses against usable energy gains. init clears leftover
' paragraphs, then fills __Heading and __Table in turn, each call replacing whatever those fields
' held before. Only addTable reads the Data object, taking eight preformatted values from it by
' (side, row) index; the heading text is fixed.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020


    Public Class E_BilanceTepelnychToku_1a_BilanceProRezimVytapeni
        Inherits Blocks.Block

        ''' <summary>
        ''' D is used only inside addTable, so a null D fails at the first value cell there.
        ''' </summary>
        Public Overrides Sub init(ByVal D As Data)

            Me.__Paragraphs.Clear()
            addHeading()
            addTable(D)

        End Sub

        ''' <summary>
        ''' One 520-wide column matches the combined width of the table's two 260-wide halves below;
        ''' the header holds the bold title and the body holds the italic note.
        ''' </summary>
        Private Sub addHeading()

            Me.__Heading = New Table

            Dim H1 As New THeader
            H1.addTColumn(520)
            H1.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            H1.addTCell(New Paragraph("<b>BILANCE PRO REŽIM VYTÁPĚNÍ</b>"), New TextPadding(3, 3, 3, 3))
            H1.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            Me.__Heading.addTHeader(H1)

            Dim B1 As New TBody
            B1.addTColumn(520)
            B1.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            B1.addTCell(New Paragraph("<i>Celkové ztráty energie budovy jsou tvořeny prostupem tepla přes konstrukce obálky budovy, cíleným větráním a neřízeným větráním netěsnostmi - infiltrací. Ztráty energie jsou z části pokryty využitelnými solárními a vnitřními zisky. Výsledná bilance představuje potřebu energie na vytápění budovy, kterou je nutné dodat soustavou vytápění.</i>"))
            B1.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))
            B1.addTGrid("TYPE_HORIZONTAL", 1.3, New ColorGrid("#5B5C5C"), 0)
            Me.__Heading.addTBody(B1)

        End Sub

        ''' <summary>
        ''' The header splits the width into two 260 halves, and the body divides each half into
        ''' label 130, unit 52 and value 78 (130 + 52 + 78 = 260), so body columns sit under their
        ''' header titles. The left half shows D.Value(1, row) and the right half D.Value(2, row),
        ''' with rows 1 to 3 as components and row 4 as the total.
        ''' </summary>
        Private Sub addTable(ByVal D As Data)

            Me.__Table = New Table

            Dim H1 As New THeader
            H1.addTColumn(260)
            H1.addTColumn(260)
            H1.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            H1.addTCell(New Paragraph("<b>ZTRÁTY ENERGIE</b>"), New TextPadding(3, 3, 3, 3))
            H1.addTCell(New Paragraph("<b>VYUŽITELNÉ ZISKY ENERGIE PRO REŽIM VYTÁPĚNÍ</b>"), New TextPadding(3, 3, 3, 3))
            H1.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            H1.addTGrid("TYPE_INNER", 1.3, New ColorGrid("#5B5C5C"))
            Me.__Table.addTHeader(H1)

            Dim B1 As New TBody
            B1.addTColumn(130)
            B1.addTColumn(52)
            B1.addTColumn(78)
            B1.addTColumn(130)
            B1.addTColumn(52)
            B1.addTColumn(78)
            B1.addTRow(New TextSize(8), New AlignHorizontal("center"), 22)
            B1.addTCell(New Paragraph("<b>Prostup tepla obálkou budovy</b>", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            ' MergeRows(4) lets one "MWh/rok" cell cover all four body rows of this half.
            B1.addTCell(New Paragraph("MWh/rok"), New AlignVertical("middle"), New MergeRows(4), New ColorBack("#F0F0F0"))
            B1.addTCell(New Paragraph("<b>" + D.Value(1, 1) + "</b>"))
            B1.addTCell(New Paragraph("<b>Solární zisky</b>", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            B1.addTCell(New Paragraph("MWh/rok"), New AlignVertical("middle"), New MergeRows(4), New ColorBack("#F0F0F0"))
            B1.addTCell(New Paragraph("<b>" + D.Value(2, 1) + "</b>"))
            B1.addTRow(New TextSize(8), New AlignHorizontal("center"), 22)
            B1.addTCell(New Paragraph("<b>Větrání</b>", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            ' In rows 2 to 4, column 2 is already covered by the merged unit cell from row 1, so
            ' the cursor jumps to column 3 for the value instead of targeting the covered column.
            B1.moveToTColumn(3)
            B1.addTCell(New Paragraph("<b>" + D.Value(1, 2) + "</b>"))
            B1.addTCell(New Paragraph("<b>Vnitřní zisky - lidé</b>", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            ' Same skip on the right half: column 5 is covered by its merged unit cell, so the
            ' value goes to column 6.
            B1.moveToTColumn(6)
            B1.addTCell(New Paragraph("<b>" + D.Value(2, 2) + "</b>"))
            B1.addTRow(New TextSize(8), New AlignHorizontal("center"), 22)
            B1.addTCell(New Paragraph("<b>Netěsnosti obálky - infiltrace</b>", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            B1.moveToTColumn(3)
            B1.addTCell(New Paragraph("<b>" + D.Value(1, 3) + "</b>"))
            B1.addTCell(New Paragraph("<b>Vnitřní zisky - osvětlení a technologie</b>", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            B1.moveToTColumn(6)
            B1.addTCell(New Paragraph("<b>" + D.Value(2, 3) + "</b>"))
            B1.addTRow(New TextSize(8), New AlignHorizontal("center"), 22)
            ' The total comes from data row 4 as supplied; nothing here adds up rows 1 to 3.
            B1.addTCell(New Paragraph("<b>Celkem</b>", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            B1.moveToTColumn(3)
            B1.addTCell(New Paragraph("<b>" + D.Value(1, 4) + "</b>"))
            B1.addTCell(New Paragraph("<b>Celkem</b>", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            B1.moveToTColumn(6)
            B1.addTCell(New Paragraph("<b>" + D.Value(2, 4) + "</b>"))
            B1.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
            B1.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))
            B1.addTGrid("TYPE_HORIZONTAL", 1.3, New ColorGrid("#5B5C5C"), 0)
            Me.__Table.addTBody(B1)

        End Sub

    End Class


End Namespace
