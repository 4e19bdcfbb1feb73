' Draws the normalized evaluation box: a grey 324-wide header over one row that pairs the bold
' heating demand label with the value from data row 1, column 1.
Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
Public Class TepelnaOchranaBudov03 : Inherits Block

    Public Overrides Sub init(D As Dataa.Data)
        __Paragraphs.Clear()

        addTable(D)
    End Sub

    Private Sub addTable(D As Dataa.Data)
        '1x1--------------------------
        __Table = New Contents.Tables.Table 'Tabulka
        Dim THeader = New Contents.Tables.THeader
        THeader.addTColumn(324)

        THeader.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.ColorBack("#B7BBBD"), "NARROW")
        THeader.addTCell(
            New Contents.Paragraph(
                "<b>Podklad pre normalizované hodnotenie</b>"
            )
        )

        THeader.addTGrid("TYPE_OUTER", 0.3)
        __Table.addTHeader(THeader)

        '2(1)x1--------------------------
        Dim TBody = New Contents.Tables.TBody
        With TBody
            ' Widths 263 + 61 add up to the header's 324, so both sections share their outer
            ' edges.
            .addTColumn(263)
            .addTColumn(61)

            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
            .addTCell(
                New Contents.Paragraph(
                    "<b>Potreba tepla na vykurovanie v kWh/(m<sup>2</sup>.a):</b>"
                )
            )
            .addTCell(New Contents.Paragraph(D.Value(1, 1)))

            .addTGrid("TYPE_OUTER", 0.3)
            ' The thicker 1.3 lines outline only the value cell, on top of the thin outer frame.
            ' Horizontals sit at boundaries 0 and 1, limited to column 1, and verticals at 1 and
            ' 2, limited to row 0.
            .addTGrid("TYPE_HORIZONTAL", 1.3, 0, New List(Of Integer)(New Integer() {1}))
            .addTGrid("TYPE_HORIZONTAL", 1.3, 1, New List(Of Integer)(New Integer() {1}))
            .addTGrid("TYPE_VERTICAL", 1.3, 1, New List(Of Integer)(New Integer() {0})) 'Vertikalne ciary merajú TBody
            .addTGrid("TYPE_VERTICAL", 1.3, 2, New List(Of Integer)(New Integer() {0})) 'Vertikalne ciary merajú TBody
        End With
        __Table.addTBody(TBody)
    End Sub

End Class
End Namespace
