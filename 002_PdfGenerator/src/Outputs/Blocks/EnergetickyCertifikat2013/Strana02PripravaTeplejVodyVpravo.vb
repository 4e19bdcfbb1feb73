' Builds one PDF block: a boxed result table with a bold heading row over three label/value rows,
' whose values are data cells (1, 1), (2, 1) and (3, 1). init empties the inherited paragraph list
' and adds no caption, so the block holds only the table that addTable puts into __Table.
Imports PdfGenerator.Contents
Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013

    Public Class Strana02PripravaTeplejVodyVpravo
        Inherits Block

        ''' <summary>
        ''' Clearing __Paragraphs means paragraphs left from any earlier use do not survive. The
        ''' table is replaced in addTable.
        ''' </summary>
        Public Overrides Sub init(D As PdfGenerator.Dataa.Data)
            __Paragraphs.Clear()
            addTable(D)
        End Sub

        Private Sub addTable(D As PdfGenerator.Dataa.Data)
            __Table = New PdfGenerator.Contents.Tables.Table
            Dim _THeader As New PdfGenerator.Contents.Tables.THeader
            ' The single header column of 295 equals the body widths 235 + 60, so the heading
            ' spans the whole body.
            _THeader.addTColumn(295)
            _THeader.addTRow(
                                                     New PdfGenerator.Properties.TextSize(8), _
                                                     New PdfGenerator.Properties.AlignHorizontal("left"), _
                                                     "NARROW"
                                          )
            _THeader.addTCell(New PdfGenerator.Contents.Paragraph("<b>Výsledek hodnotenia:</b>"))

            _THeader.addTGrid("TYPE_OUTER", 0.3)

            __Table.addTHeader(_THeader)
            Dim _TBody As New PdfGenerator.Contents.Tables.TBody
            With _TBody
                .addTColumn(235)
                .addTColumn(60)
                .addTRow(
                                                         New PdfGenerator.Properties.TextSize(8), _
                                                         New PdfGenerator.Properties.AlignHorizontal("left"), _
                                                         "NARROW"
                                              )
                .addTCell(New PdfGenerator.Contents.Paragraph("<b>Potreba energie na prípravu teplej vody v kWh/(m<sup>2</sup>.a):</b>"))
                ' Value cells get no size or alignment of their own, so they use the row's size 8
                ' and left alignment. Each row reads column 1 of data rows 1, 2 and 3 in turn.
                .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(1, 1)))
                .addTRow(
                                                         New PdfGenerator.Properties.TextSize(8), _
                                                         New PdfGenerator.Properties.AlignHorizontal("left"), _
                                                         "NARROW"
                                              )
                .addTCell(New PdfGenerator.Contents.Paragraph("Požiadavka"))
                .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(2, 1)))
                .addTRow(
                                                         New PdfGenerator.Properties.TextSize(8), _
                                                         New PdfGenerator.Properties.AlignHorizontal("left"), _
                                                         "NARROW"
                                              )
                .addTCell(New PdfGenerator.Contents.Paragraph("<b>Spľňa požiadavku</b> (áno / nie):"))
                .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(3, 1)))
                ' Lines use two widths, 0.3 and 1.3. The 1.3 horizontal calls at indices 0 and 1
                ' and the 0.3 call at index 2 each pass the list {1}. The two 1.3 vertical calls
                ' pass {2, 3} to limit where they apply.
                .addTGrid("TYPE_HORIZONTAL", 1.3, 0, New List(Of Integer)(New Integer() {1}))
                .addTGrid("TYPE_HORIZONTAL", 1.3, 1, New List(Of Integer)(New Integer() {1}))
                .addTGrid("TYPE_HORIZONTAL", 0.3, 2, New List(Of Integer)(New Integer() {1}))
                .addTGrid("TYPE_VERTICAL", 0.3, 1)
                .addTGrid("TYPE_VERTICAL", 1.3, 1, New List(Of Integer)(New Integer() {2, 3}))
                .addTGrid("TYPE_VERTICAL", 1.3, 2, New List(Of Integer)(New Integer() {2, 3}))
                .addTGrid("TYPE_OUTER", 0.3)

            End With

            __Table.addTBody(_TBody)

        End Sub

    End Class

End Namespace
