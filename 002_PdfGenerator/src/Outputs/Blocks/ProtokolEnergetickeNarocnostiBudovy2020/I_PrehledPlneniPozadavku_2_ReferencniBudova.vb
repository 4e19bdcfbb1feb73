' Builds the reference-building block: a heading table that carries the title plus one labelled
' row, and a five-column table listing building or zone entries. Data row 1 feeds only the
' heading, through its value 1, the reference level. Rows 2 through D.Count become the body rows,
' so a D.Count of 1 yields just the two column-header rows. init clears the inherited paragraphs
' and replaces __Heading and __Table on every call.
Imports PdfGenerator.Dataa
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

    Public Class I_PrehledPlneniPozadavku_2_ReferencniBudova
        Inherits Block

        Public Sub New()
        End Sub

        Public Overrides Sub init(ByVal D As Dataa.Data)
            MyBase.__Paragraphs.Clear()
            Me.addHeading(D)
            Me.addTable(D)
        End Sub

        Private Sub addHeading(ByVal D As Data)
            __Heading = New Table()

            Dim TH As New THeader
            TH.addTColumn(520)
            TH.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            TH.addTCell(New Paragraph("<b>REFERENČNÍ BUDOVA</b>"), New TextPadding(3, 3, 3, 3))
            TH.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            __Heading.addTHeader(TH)

            Dim TB As New TBody
            ' 130+390 = 520, the same total width as the header column, and the 130 matches the
            ' first column of the main table below.
            TB.addTColumn(130) : TB.addTColumn(390)
            TB.addTRow(New TextSize(8), New AlignHorizontal("left"))
            TB.addTCell(New Paragraph("<b>Úroveň referenční budovy:</b>"), New ColorBack("#F0F0F0"))
            TB.addTCell(New Paragraph("<b>" + D.Value(1, 1) + "</b>"))

            TB.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
            TB.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))
            TB.addTGrid("TYPE_HORIZONTAL", 1.3, 0, New ColorGrid("#5B5C5C"))
            __Heading.addTBody(TB)
        End Sub

        Private Sub addTable(ByVal D As Data)
            __Table = New Table()
            Dim TB As New TBody

            TB.addTColumn(130) : TB.addTColumn(156)
            ' 130+156+78+78+78 = 520, keeping this table as wide as the heading.
            TB.addTColumn(78) : TB.addTColumn(78) : TB.addTColumn(78)

            TB.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            ' The first two header cells span both header rows through MergeRows(2), which is why
            ' the second header row starts at column 3.
            TB.addTCell(New Paragraph("<b>Snížení referenční hodnoty primární energie z neobnovitelných zdrojů energie</b>"), New AlignVertical("bottom"), New MergeRows(2))
            TB.addTCell(New Paragraph("<b>Druh budovy nebo zóny</b>"), New MergeRows(2))
            TB.addTCell(New Paragraph("<b>Energeticky vztažná plocha</b>", New AlignHorizontal("center")))
            TB.addTCell(New Paragraph("<b>Měrná potřeba na vytápění referenční budovy </b>", New AlignHorizontal("center")))
            TB.addTCell(New Paragraph("<b>Míra snížení</b>", New AlignHorizontal("center")))

            TB.addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
            ' Skips the two columns already taken by the merged cells, so the three unit cells
            ' land under area, heating need and reduction.
            TB.moveToTColumn(3)
            TB.addTCell(New Paragraph("m<sup>2</sup>"))
            TB.addTCell(New Paragraph("KWh/m<sup>2</sup>.rok"))
            TB.addTCell(New Paragraph("%"))

            For i As Integer = 2 To D.Count
                TB.addTRow(New TextSize(8), New AlignHorizontal("center"))
                ' A blank cell with the grey background keeps the label column running down beside
                ' every data row.
                TB.addTCell(New Paragraph(""), New ColorBack("#F0F0F0"))
                TB.addTCell(New TextBox(D.Value(i, 1), New AlignHorizontal("left")))
                TB.addTCell(New Paragraph(D.Value(i, 2)))
                TB.addTCell(New Paragraph(D.Value(i, 3)))
                TB.addTCell(New Paragraph(D.Value(i, 4)))
            Next

            TB.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
            ' Worked example: D.Count = 3 gives 2 header rows + 2 data rows = 4 rows, and i = 0..3
            ' places rules at indices 1..4, one per row. Each rule is drawn dark, then drawn again
            ' in the label column's background grey with a column list of 2 to 5, which omits the
            ' first column.
            For i As Integer = 0 To D.Count
                TB.addTGrid("TYPE_HORIZONTAL", 0.3, i + 1, New ColorGrid("#5B5C5C"))
                TB.addTGrid("TYPE_HORIZONTAL", 0.3, i + 1, New ColorGrid("#F0F0F0"), New List(Of Integer)({2, 3, 4, 5}))
            Next
            TB.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))

            __Table.addTBody(TB)
        End Sub

    End Class

End Namespace
