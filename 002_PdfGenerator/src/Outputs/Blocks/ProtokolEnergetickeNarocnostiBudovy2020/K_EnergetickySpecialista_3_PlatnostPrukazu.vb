' Builds the certificate-validity block: a shaded heading with an italic note on validity, then a
' three-row table. The table gives the registration number, issue date and expiry date from D
' beside a signature area. init clears the inherited paragraphs and replaces __Heading and __Table
' on each call. The signature label and an empty cell span all three rows, which is why the later
' rows add fewer cells.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
    Public Class K_EnergetickySpecialista_3_PlatnostPrukazu
        Inherits Block

        Public Overrides Sub init(D As Data)
            Me.__Paragraphs.Clear()
            addHeading()
            addTable(D)
        End Sub

        Private Sub addHeading()
            __Heading = New Table

            Dim THead As New THeader
            THead.addTColumn(520)

            THead.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            THead.addTCell(New Paragraph("<b>PLATNOST PRŮKAZU</b>"), New TextPadding(3, 3, 3, 3))

            THead.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            __Heading.addTHeader(THead)

            Dim TBody As New TBody
            TBody.addTColumn(520)

            TBody.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            TBody.addTCell(New Paragraph("<i>Dle zákona č. 406/2000 Sb. §7a odst. 4 je platnost průkazu 10 let ode dne jeho vyhotovení nebo do větší změny dokončené budovy anebo do změny způsobu vytápění, chlazení nebo přípravy teplé vody.</i>"))

            TBody.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))
            TBody.addTGrid("TYPE_HORIZONTAL", 1.3, New ColorGrid("#5B5C5C"), 0)

            __Heading.addTBody(TBody)
        End Sub

        Private Sub addTable(D As Data)
            __Table = New Table

            Dim TBody As New TBody

            ' Same 520-wide, four-column split as the other specialist blocks.
            TBody.addTColumn(104)
            TBody.addTColumn(156)
            TBody.addTColumn(104)
            TBody.addTColumn(156)

            TBody.addTRow(New TextSize(8), New AlignHorizontal("left"), 22)
            TBody.addTCell(New Paragraph("<b>Evidenční číslo průkazu:</b>"), New ColorBack("#F0F0F0"))
            TBody.addTCell(New TextBox(D.Value(1, 1)))
            ' MergeRows(3) makes both the signature label and the following empty cell cover rows
            ' 1 to 3 in columns 3 and 4, so the empty cell is left blank across the full height.
            TBody.addTCell(New Paragraph("<b>Podpis energetického specialisty:</b>"), New MergeRows(3), New ColorBack("#F0F0F0"))
            TBody.addTCell(New Paragraph(""), New MergeRows(3))

            ' Rows 2 and 3 each add only two cells, for columns 1 and 2, since columns 3 and 4 are
            ' taken by the row-1 merges. With four columns that gives 4 + 2 + 2 cells in all.
            TBody.addTRow(New TextSize(8), New AlignHorizontal("left"), 22)
            TBody.addTCell(New Paragraph("<b>Datum vyhotovení průkazu:</b>"), New ColorBack("#F0F0F0"))
            ' Values are read down the first column of D: D.Value(1, 1), (2, 1) and (3, 1) fill
            ' the number, issue date and expiry date, one per row.
            TBody.addTCell(New TextBox(D.Value(2, 1)))

            TBody.addTRow(New TextSize(8), New AlignHorizontal("left"), 22)
            TBody.addTCell(New Paragraph("<b>Platnost průkazu do:</b>"), New ColorBack("#F0F0F0"))
            TBody.addTCell(New TextBox(D.Value(3, 1)))

            TBody.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
            TBody.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))

            __Table.addTBody(TBody)
        End Sub
    End Class
End Namespace
