' Builds the certificate date section: an underlined bold heading and a one-row, two-column table
' pairing a grey label with the date taken from D.Value(1, 1). init clears the paragraphs, then
' adds the heading and the table in that order.
Imports PdfGenerator.Dataa

Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
Public Class DatumVypracovaniPrukazu
    Inherits Block

    Public Overrides Sub init(ByVal D As Data)
        __Paragraphs.Clear()
        addParagraphs(D)
        addTable(D)
    End Sub

    Private Sub addParagraphs(ByVal D As Data)
        __Paragraphs.Add(New Contents.Paragraph("<b><u>Date of certificate creation</u></b>",
                                                New Properties.TextSize(13), New Properties.AlignHorizontal("left")))
    End Sub

    Private Sub addTable(ByVal D As Data)
        __Table = New Contents.Tables.Table()
        Dim TB As New Contents.Tables.TBody
        With TB
            ' The widths total 481, matching the seven-column production table, so both blocks
            ' share one overall width.
            .addTColumn(191)
            .addTColumn(290)
            .addTRow(New Properties.TextSize(11), New Properties.AlignHorizontal("left"))
            .addTCell(New Contents.Paragraph("Date of certificate creation"), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.TextBox(D.Value(1, 1), New Properties.TextSize(10)))
            .addTGrid("TYPE_INNER", 0.3)
            .addTGrid("TYPE_VERTICAL", 1.3, 1)
            .addTGrid("TYPE_OUTER", 1.3)
        End With
        __Table.addTBody(TB)
    End Sub

End Class
End Namespace
