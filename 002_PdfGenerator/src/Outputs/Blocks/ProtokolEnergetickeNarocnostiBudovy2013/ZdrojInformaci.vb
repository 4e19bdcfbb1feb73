' Builds a one-row, two-column table with a grey label cell for the information source and a fixed
' web address beside it. No paragraphs are written; clearing __Paragraphs removes any left from an
' earlier call.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013
Public Class ZdrojInformaci
    Inherits Block


    Public Overrides Sub init(ByVal D As Dataa.Data)
        __Paragraphs.Clear()

        addTable(D)
    End Sub


    Private Sub addTable(ByVal D As Dataa.Data)
        __Table = New Contents.Tables.Table

        Dim tb As New Contents.Tables.TBody()
        tb.addTColumn(191) : tb.addTColumn(290)

        tb.addTRow(New Properties.TextSize(11), New Properties.AlignHorizontal("left"))
        tb.addTCell(New Contents.Paragraph("Zdroj informací"), New Properties.ColorBack("#F0F0F0"))
        tb.addTCell(New Contents.Paragraph("http://www.mpo-efekt.cz/cz/ekis/i-ekis/"))

        tb.addTGrid("TYPE_INNER", 0.3)
        ' Between the 0.3 inner lines and the outer border, a 1.3 vertical rule is requested with
        ' a further argument of 1.
        tb.addTGrid("TYPE_VERTICAL", 1.3, 1)
        tb.addTGrid("TYPE_OUTER", 1.3)

        __Table.addTBody(tb)
    End Sub


End Class
End Namespace
