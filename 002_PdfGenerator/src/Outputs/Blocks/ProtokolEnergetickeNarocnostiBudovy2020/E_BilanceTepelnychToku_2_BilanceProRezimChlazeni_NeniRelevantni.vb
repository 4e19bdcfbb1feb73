' Produces a fixed notice block for buildings that have no cooling system. It uses the same
' heading-plus-single-cell layout as the heating notice, with the heading "BILANCE PRO REŽIM
' CHLAZENÍ". The text states that no cooling-mode balance is compiled and is the same regardless
' of D.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020
Public Class E_BilanceTepelnychToku_2_BilanceProRezimChlazeni_NeniRelevantni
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

        h.addTCell(New Contents.Paragraph("<b>BILANCE PRO REŽIM CHLAZENÍ</b>"), New Properties.TextPadding(3, 3, 3, 3))

        h.addTGrid("TYPE_OUTER", 1.3F, New Properties.ColorGrid("#5B5C5C"))

        __Heading.addTHeader(h)

    End Sub
    Private Sub addTable(ByVal D As PdfGenerator.Dataa.Data)
        __Table = New Contents.Tables.Table
        Dim b As New Contents.Tables.TBody
        With b
            .addTColumn(520)
            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"))
            ' The text also warns of overheating risk, because summer thermal stability is not
            ' calculated. The &nbsp; keeps the one-letter preposition "v" from ending a line.
            .addTCell(New Contents.Paragraph("Budova neobsahuje technický systém chlazení, není proto sestavena bilance pro režim chlazení. V rámci průkazu není prováděn výpočet tepelné stability v&nbsp;letním období, existuje tedy riziko přehřívání budovy."))

            .addTGrid("TYPE_INNER", 0.3F, New Properties.ColorGrid("#5B5C5C"))
            .addTGrid("TYPE_OUTER", 0.3F, New Properties.ColorGrid("#5B5C5C"))
            ' The line styling copies the heating notice exactly: thin inner and outer lines plus
            ' a 1.3 horizontal line with argument 0. Keeping the two identical lets both notices
            ' look alike when they appear in the same document.
            .addTGrid("TYPE_HORIZONTAL", 1.3F, New Properties.ColorGrid("#5B5C5C"), 0)
        End With

        __Table.addTBody(b)

    End Sub
End Class
End Namespace
