' Shows the source of information as one row of two cells, a grey label and a fixed reference
' text, with widths 191 and 290 totalling 481. Thin inner lines are drawn first, then the boundary
' between the cells at index 1 and the outer frame, both thick at 1.3.
Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
Public Class ZdrojInformaci : Inherits Block

    Public Overrides Sub init(D As Dataa.Data)
        __Paragraphs.Clear()

        addTable(D)
    End Sub

    Private Sub addTable(D As Dataa.Data)
        '1x1--------------------------
        __Table = New Contents.Tables.Table 'Tabulka
        Dim TBody = New Contents.Tables.TBody
        TBody.addTColumn(191)
        TBody.addTColumn(290)

        TBody.addTRow(New Properties.TextSize(11), New Properties.AlignHorizontal("left"))
        TBody.addTCell(
            New Contents.Paragraph(
                "Source of information"
            ), New Properties.ColorBack("#F0F0F0")
        )
        TBody.addTCell(
            New Contents.Paragraph(
                "http://www.mpo-efekt.cz/cz/ekis/i-ekis/"
            )
        )

        TBody.addTGrid("TYPE_INNER", 0.3)
        TBody.addTGrid("TYPE_VERTICAL", 1.3, 1)
        TBody.addTGrid("TYPE_OUTER", 1.3)
        __Table.addTBody(TBody)
    End Sub

End Class
End Namespace
