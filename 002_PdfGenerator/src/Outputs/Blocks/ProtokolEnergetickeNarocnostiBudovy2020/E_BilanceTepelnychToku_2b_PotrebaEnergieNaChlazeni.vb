' Renders the cooling energy demand as a single framed row with no separate heading. The row holds
' a shaded label, then the annual total as unit and value, then the per-square-metre figure as
' unit and value. Only record 1 of D is read, using columns 1 and 2.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
Public Class E_BilanceTepelnychToku_2b_PotrebaEnergieNaChlazeni
    Inherits Block
    Public Overrides Sub init(ByVal D As PdfGenerator.Dataa.Data)
        __Paragraphs.Clear()

        addTable(D)
    End Sub
    Private Sub addTable(ByVal D As PdfGenerator.Dataa.Data)
        __Table = New Contents.Tables.Table
        Dim b As New Contents.Tables.TBody
        With b
            ' The widths add up to the shared 520 page width (156 + 78 + 104 + 78 + 104 = 520).
            .addTColumn(156)
            .addTColumn(78)
            .addTColumn(104)
            .addTColumn(78)
            .addTColumn(104)

            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"))
            .addTCell(New Contents.Paragraph("<b>POTŘEBA ENERGIE NA CHLAZENÍ</b>", New Properties.AlignHorizontal("left")), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph("MWh/rok"), New Properties.ColorBack("#F0F0F0"))
            ' Value cells carry no background, so they stand out as bold and unshaded beside the
            ' grey label and unit cells.
            .addTCell(New Contents.Paragraph("<b>" + D.Value(1, 1) + "</b>"))
            .addTCell(New Contents.Paragraph("kWh/m<sup>2</sup>.rok"), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph("<b>" + D.Value(1, 2) + "</b>"))

            .addTGrid("TYPE_INNER", 0.3F, New Properties.ColorGrid("#5B5C5C"))
            .addTGrid("TYPE_OUTER", 1.3F, New Properties.ColorGrid("#5B5C5C"))
        End With

        __Table.addTBody(b)
    End Sub
End Class
End Namespace
