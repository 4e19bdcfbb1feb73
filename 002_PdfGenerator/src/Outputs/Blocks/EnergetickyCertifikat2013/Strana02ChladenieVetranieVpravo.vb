' Builds a two-part table that summarises the cooling and ventilation result. A bold one-column
' heading sits above a two-column body, and the body's right cells take three values from the data
' object. init clears the block's paragraph list and then calls addTable, which replaces __Table.
' Calling init again therefore rebuilds the block instead of appending to it. No paragraphs are
' added back, so the table is the block's only content.
Imports PdfGenerator.Properties
Imports PdfGenerator.Contents.Tables


Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013

    Public Class Strana02ChladenieVetranieVpravo
        Inherits Block

        Public Overrides Sub init(ByVal D As PdfGenerator.Dataa.Data)

            __Paragraphs.Clear()
            addTable(D)

        End Sub

        Private Sub addTable(ByVal D As PdfGenerator.Dataa.Data)

            __Table = New PdfGenerator.Contents.Tables.Table

            ' THeader
            Dim THead As New PdfGenerator.Contents.Tables.THeader

            ' The header's single 295-wide column equals the body's 235 + 60, so the heading spans
            ' the full width of the body.
            THead.addTColumn(295)

            THead.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            THead.addTCell(New Contents.Paragraph("<b>Výsledek hodnotenia:</b>"))

            THead.addTGrid("TYPE_OUTER", 0.3F)

            __Table.addTHeader(THead)

            ' TBody
            Dim TBodyy As New PdfGenerator.Contents.Tables.TBody
            With TBodyy

                .addTColumn(235)
                .addTColumn(60)

                .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
                .addTCell(New Contents.Paragraph("<b>Potreba energie na chladenie a vetranie v kWh/(m<sup>2</sup>.a):</b>"))
                ' The right-hand cells take D.Value rows 1, 2 and 3 of column 1, one per labelled
                ' row, in the order the rows are added.
                .addTCell(New Contents.Paragraph(D.Value(1, 1)))

                .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
                .addTCell(New Contents.Paragraph("Požiadavka"))
                .addTCell(New Contents.Paragraph(D.Value(2, 1)))

                .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
                .addTCell(New Contents.Paragraph("<b>Spľňa požiadavku</b> (áno / nie):"))
                .addTCell(New Contents.Paragraph(D.Value(3, 1)))

                .addTGrid("TYPE_HORIZONTAL", 1.3F, 0, New List(Of Integer)({1}))
                .addTGrid("TYPE_HORIZONTAL", 1.3F, 1, New List(Of Integer)({1}))
                .addTGrid("TYPE_HORIZONTAL", 0.3F, 2, New List(Of Integer)({1}))
                .addTGrid("TYPE_VERTICAL", 0.3F, 1)
                .addTGrid("TYPE_VERTICAL", 1.3F, 1, New List(Of Integer)({2, 3}))
                .addTGrid("TYPE_VERTICAL", 1.3F, 2, New List(Of Integer)({2, 3}))
                .addTGrid("TYPE_OUTER", 0.3F)

            End With

            __Table.addTBody(TBodyy)

        End Sub

    End Class

End Namespace
