' Lays out a fixed two-column frame of width 260 + 260 = 520. Shaded titles for the energy-gain
' balance and the cooling-demand balance sit above a second row of two empty cells. init does not
' pass D on, so the content never changes.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
Public Class E_BilanceTepelnychToku_2c_Grafy
    Inherits Block
    Public Overrides Sub init(ByVal D As PdfGenerator.Dataa.Data)
        __Paragraphs.Clear()

        addTable()
    End Sub
    Private Sub addTable()
        __Table = New Contents.Tables.Table
        Dim h As New Contents.Tables.THeader
        With h

            .addTColumn(260)
            .addTColumn(260)

            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))

            .addTCell(New Contents.Paragraph("<b>Bilance zisků energie (MWh/rok)</b>"), New Properties.TextPadding(3, 3, 3, 3))
            .addTCell(New Contents.Paragraph("<b>Bilance potřeby energie na chlazení (MWh/rok)</b>"), New Properties.TextPadding(3, 3, 3, 3))

            ' This second row takes an extra argument, 152, that the title row does not, and its
            ' cells contain empty paragraphs.
            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"), 152)

            .addTCell(New Contents.Paragraph(""))
            .addTCell(New Contents.Paragraph(""))

            .addTGrid("TYPE_INNER", 0.3F, New Properties.ColorGrid("#5B5C5C"))
            .addTGrid("TYPE_OUTER", 1.3F, New Properties.ColorGrid("#5B5C5C"))

        End With

        ' The whole layout, including the empty row, is attached as a header; no body is added.
        __Table.addTHeader(h)
    End Sub
End Class
End Namespace
