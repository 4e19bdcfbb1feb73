' Renders the certificate title banner as one table with a single 481-wide column and one row. The
' row holds bold white text on a black background at size 18, centred. init clears any paragraphs
' and then rebuilds the table.
Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
Public Class Heading : Inherits Block

    Public Overrides Sub init(D As Dataa.Data)
        __Paragraphs.Clear()

        addTable(D)
    End Sub

    Private Sub addTable(D As Dataa.Data)
        '1x1--------------------------
        __Table = New Contents.Tables.Table 'Tabulka
        Dim TBody = New Contents.Tables.TBody
        TBody.addTColumn(481)

        TBody.addTRow(New Properties.TextSize(18), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#000000"))
        TBody.addTCell(
            New Contents.Paragraph(
                "<b>ENERGETICKÝ CERTIFIKÁT</b>",
                New Properties.ColorFore("#FFFFFF")
            )
        )
        __Table.addTBody(TBody)
    End Sub

End Class
End Namespace
