' Builds the cooling-mode energy balance block, with the same layout as the heating block but the
' two sides swapped in meaning: energy gains on the left and usable losses (pre-cooling) on the
' right. init clears leftover paragraphs, then replaces __Heading with a fixed title and note and
' __Table with a table filled from eight Data values addressed by (side, row).
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020


    Public Class E_BilanceTepelnychToku_2a_BilanceProRezimChlazeni
        Inherits Blocks.Block

        Public Overrides Sub init(ByVal D As Data)

            Me.__Paragraphs.Clear()
            addHeading()
            ' addTable reads D for every value cell, so D must not be null; the heading needs no
            ' data.
            addTable(D)

        End Sub

        ''' <summary>
        ''' This has the same single 520-wide column as the heating heading, but the note body also
        ''' draws an inner 0.3 grid in addition to the outer and horizontal ones.
        ''' </summary>
        Private Sub addHeading()

            Me.__Heading = New Table

            Dim H1 As New THeader
            H1.addTColumn(520)
            H1.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            H1.addTCell(New Paragraph("<b>BILANCE PRO REŽIM CHLAZENÍ</b>"), New TextPadding(3, 3, 3, 3))
            H1.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            Me.__Heading.addTHeader(H1)

            Dim B1 As New TBody
            B1.addTColumn(520)
            B1.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            B1.addTCell(New Paragraph("<i>Bilance se sestavuje jen pro chlazéné zóny budovy. Celkové zisky energie budovy jsou tvořeny vnitřními zisky (lidé, osvětlení, přístroje, ventilátory, rozvody teplé vody, akumulační nádoby) a solárními zisky přes konstrukce. Dále jsou zahrnuty zisky prostupem tepla přes konstrukce obálky budovy, cíleným větráním a neřízeným větráním netěsnostmi - infiltrací. Zisky energie jsou sníženy o využitelné ztráty energie prostupem i větráním, kdy je teplota exteriéru nižší než teplota interiéru (zejména v nočních hodinách). Zbývající zisky energie tvoří potřebu energie na chlazení budovy, kterou je nutné dodat soustavou chlazení.</i>"))
            B1.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))
            B1.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
            B1.addTGrid("TYPE_HORIZONTAL", 1.3, New ColorGrid("#5B5C5C"), 0)
            Me.__Heading.addTBody(B1)

        End Sub

        ''' <summary>
        ''' The header halves are 260 each, and the body splits each half into 130 label, 52 unit
        ''' and 78 value, so the columns line up. D.Value(1, row) fills the gains side and
        ''' D.Value(2, row) the losses side, with rows 1 to 3 as components and row 4 as the total
        ''' shown on the "Celkem" row.
        ''' </summary>
        Private Sub addTable(ByVal D As Data)

            Me.__Table = New Table

            Dim H1 As New THeader
            H1.addTColumn(260)
            H1.addTColumn(260)
            H1.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            H1.addTCell(New Paragraph("<b>ZISKY ENERGIE</b>"), New TextPadding(3, 3, 3, 3))
            H1.addTCell(New Paragraph("<b>VYUŽITELNÉ ZTRÁTY ENERGIE - PŘEDCHLAZENÍ</b>"), New TextPadding(3, 3, 3, 3))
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
            B1.addTCell(New Paragraph("<b>Vnitřní zisky (lidé, osvětlení, spotřebiče atd.)</b>", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            B1.addTCell(New Paragraph("MWh/rok"), New AlignVertical("middle"), New MergeRows(4), New ColorBack("#F0F0F0"))
            B1.addTCell(New Paragraph("<b>" + D.Value(1, 1) + "</b>"))
            B1.addTCell(New Paragraph("<b>Prostup tepla obálkou budovy</b>", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            B1.addTCell(New Paragraph("MWh/rok"), New AlignVertical("middle"), New MergeRows(4), New ColorBack("#F0F0F0"))
            B1.addTCell(New Paragraph("<b>" + D.Value(2, 1) + "</b>"))
            B1.addTRow(New TextSize(8), New AlignHorizontal("center"), 22)
            B1.addTCell(New Paragraph("<b>Solární zisky konstrukcemi</b>", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            ' Column 2 is covered by the merged unit cell, so the gains value goes straight to
            ' column 3.
            B1.moveToTColumn(3)
            B1.addTCell(New Paragraph("<b>" + D.Value(1, 2) + "</b>"))
            B1.addTCell(New Paragraph("<b>Větrání</b>", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            ' Column 5 is covered in the same way on the losses side, so the value goes to column
            ' 6.
            B1.moveToTColumn(6)
            B1.addTCell(New Paragraph("<b>" + D.Value(2, 2) + "</b>"))
            B1.addTRow(New TextSize(8), New AlignHorizontal("center"), 22)
            B1.addTCell(New Paragraph("<b>Ostatní zisky (prostupem, větráním, infiltrací)</b>", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            B1.moveToTColumn(3)
            B1.addTCell(New Paragraph("<b>" + D.Value(1, 3) + "</b>"))
            B1.addTCell(New Paragraph("<b>Netěsnosti obálky - infiltrace</b>", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            B1.moveToTColumn(6)
            B1.addTCell(New Paragraph("<b>" + D.Value(2, 3) + "</b>"))
            B1.addTRow(New TextSize(8), New AlignHorizontal("center"), 22)
            ' Both totals come from data row 4 as supplied; the three component rows above are not
            ' added up here.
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
