' Builds the block for primary energy from non-renewable sources: a one-cell heading bar, then a
' three-row, nine-column table read from D. The layout and data mapping are the same as in the
' delivered-energy block, and only the heading text differs. init clears the inherited paragraphs,
' then rebuilds __Heading and __Table. Each row has a bold grey label cell followed by eight value
' cells.
Imports PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties
Imports PdfGenerator.Dataa

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
    Public Class C_NeobnovitelnaPrimarniEnergie_2_NeobnovitelnaPrimarniEnergie
        Inherits Block

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub init(D As Data)
            ' The inherited paragraph list is cleared before anything else, so a second init call
            ' starts from an empty list.
            __Paragraphs.Clear()
            addHeading()
            addTable(D)
        End Sub

        Private Sub addHeading()
            __Heading = New Table

            Dim TH As New THeader
            ' This single 520-wide column must match the total of the body columns so that the
            ' heading and the table line up.
            TH.addTColumn(520)

            TH.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            ' The cell gets 3-unit padding on all sides, while the row supplies the 8-point size,
            ' left alignment and grey fill.
            TH.addTCell(New Paragraph("<b>PRIMÁRNÍ ENERGIE Z NEOBNOVITELNÝCH ZDROJŮ ENERGIE</b>"), New TextPadding(3, 3, 3, 3))

            ' Only an outer grid at 1.3 is added, because the heading has a single cell and needs
            ' no inner lines.
            TH.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            __Heading.addTHeader(TH)
        End Sub

        Private Sub addTable(D As Data)
            __Table = New Table

            Dim TB As New TBody
            ' The widths are 104 for the label and 52 for each of eight values, which adds up to
            ' 520.
            TB.addTColumn(100 + 4)
            TB.addTColumn(50 + 2)
            TB.addTColumn(50 + 2)
            TB.addTColumn(50 + 2)
            TB.addTColumn(50 + 2)
            TB.addTColumn(50 + 2)
            TB.addTColumn(50 + 2)
            TB.addTColumn(50 + 2)
            TB.addTColumn(50 + 2)

            'První řádek headers
            TB.addTRow(New TextSize(8), New AlignHorizontal("center"))
            TB.addTCell(New Paragraph("<b>procentuelní podíl</b>", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            ' The data indexes step by three: this row reads 1, 4, …, 22, the next reads 2, 5, …,
            ' 23, and the last reads 3, 6, …, 24. For example, the second value column shows
            ' indexes 4, 5 and 6 in its three rows.
            TB.addTCell(New Paragraph(D.Value(1, 1), New ColorFore("#808080")))
            TB.addTCell(New Paragraph(D.Value(1, 4), New ColorFore("#808080")))
            TB.addTCell(New Paragraph(D.Value(1, 7), New ColorFore("#808080")))
            TB.addTCell(New Paragraph(D.Value(1, 10), New ColorFore("#808080")))
            TB.addTCell(New Paragraph(D.Value(1, 13), New ColorFore("#808080")))
            TB.addTCell(New Paragraph(D.Value(1, 16), New ColorFore("#808080")))
            TB.addTCell(New Paragraph(D.Value(1, 19), New ColorFore("#808080")))
            TB.addTCell(New Paragraph(D.Value(1, 22), New ColorFore("#808080")))

            'Druhý řádek headers
            TB.addTRow(New TextSize(8), New AlignHorizontal("center"))
            ' The per-area row has no fore colour or bold on its values, which sets it apart from
            ' the grey first row and the bold third row.
            TB.addTCell(New Paragraph("<b>kWh/m<sup>2</sup>.rok</b>", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            TB.addTCell(New Paragraph(D.Value(1, 2)))
            TB.addTCell(New Paragraph(D.Value(1, 5)))
            TB.addTCell(New Paragraph(D.Value(1, 8)))
            TB.addTCell(New Paragraph(D.Value(1, 11)))
            TB.addTCell(New Paragraph(D.Value(1, 14)))
            TB.addTCell(New Paragraph(D.Value(1, 17)))
            TB.addTCell(New Paragraph(D.Value(1, 20)))
            TB.addTCell(New Paragraph(D.Value(1, 23)))

            'Třetí řádek headers
            TB.addTRow(New TextSize(8), New AlignHorizontal("center"))
            TB.addTCell(New Paragraph("<b>MWh/rok</b>", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            ' The value from D is concatenated inside bold tags, so every annual total in this row
            ' is rendered bold.
            TB.addTCell(New Paragraph("<b>" + D.Value(1, 3) + "</b>"))
            TB.addTCell(New Paragraph("<b>" + D.Value(1, 6) + "</b>"))
            TB.addTCell(New Paragraph("<b>" + D.Value(1, 9) + "</b>"))
            TB.addTCell(New Paragraph("<b>" + D.Value(1, 12) + "</b>"))
            TB.addTCell(New Paragraph("<b>" + D.Value(1, 15) + "</b>"))
            TB.addTCell(New Paragraph("<b>" + D.Value(1, 18) + "</b>"))
            TB.addTCell(New Paragraph("<b>" + D.Value(1, 21) + "</b>"))
            TB.addTCell(New Paragraph("<b>" + D.Value(1, 24) + "</b>"))

            ' Inner and outer lines share the 0.3 weight and the same grey colour.
            TB.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
            TB.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))

            __Table.addTBody(TB)
        End Sub

    End Class
End Namespace
