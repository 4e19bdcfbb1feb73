' Produces a fixed notice block for buildings that have no heating system. It has a shaded
' heading, "BILANCE PRO REŽIM VYTÁPĚNÍ", and a single full-width cell explaining that no
' heating-mode balance is compiled. The text does not depend on D.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
Public Class E_BilanceTepelnychToku_1_BilanceProRezimVytapeni_NeniRelevantni
    Inherits Block
    Public Overrides Sub init(ByVal D As PdfGenerator.Dataa.Data)
        __Paragraphs.Clear()

        addHeading()

        addTable(D)
    End Sub
    Private Sub addHeading()
        __Heading = New Contents.Tables.Table
        Dim h As New Contents.Tables.THeader

        h.addTColumn(520)

        h.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.ColorBack("#F0F0F0"))

        h.addTCell(New Contents.Paragraph("<b>BILANCE PRO REŽIM VYTÁPĚNÍ</b>"), New Properties.TextPadding(3, 3, 3, 3))

        h.addTGrid("TYPE_OUTER", 1.3F, New Properties.ColorGrid("#5B5C5C"))

        __Heading.addTHeader(h)

    End Sub
    Private Sub addTable(ByVal D As PdfGenerator.Dataa.Data)
        __Table = New Contents.Tables.Table
        Dim b As New Contents.Tables.TBody
        With b
            .addTColumn(520)
            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"))
            .addTCell(New Contents.Paragraph("Budova neobsahuje technický systém vytápění, není proto sestavena bilance pro režim vytápění."))

            .addTGrid("TYPE_INNER", 0.3F, New Properties.ColorGrid("#5B5C5C"))
            .addTGrid("TYPE_OUTER", 0.3F, New Properties.ColorGrid("#5B5C5C"))
            ' Besides the thin 0.3 inner and outer lines, a 1.3 horizontal line is drawn with the
            ' extra argument 0. The 1.3 weight matches the heading's outer frame.
            .addTGrid("TYPE_HORIZONTAL", 1.3F, New Properties.ColorGrid("#5B5C5C"), 0)
        End With

        __Table.addTBody(b)

    End Sub
End Class
End Namespace
