' Builds the renewable energy share panel as one table made of a header followed by three bodies,
' each added to the inherited table in turn. init clears the inherited paragraphs and adds none,
' so the table is the only content. The header and the last body use a 394/53 split with the value
' cell in white on blue. The two middle bodies use a 187/260 label and text split. Every value is
' read from D column 1, rows 1 to 6.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
Public Class Strana01ZelenyObdelnikPodielEnergieZObnovitelnychZdrojov
    Inherits Block

    Public Overrides Sub init(ByVal D As Dataa.Data)

        ' The list is cleared but never refilled, so the block holds no paragraphs after init.
        Me.__Paragraphs.Clear()

        Me.addTable(D)

    End Sub

    Private Sub addTable(ByVal D As Dataa.Data)

        Me.__Table = New Table

        Dim _THeader As New THeader

        _THeader.addTColumn(394)
        _THeader.addTColumn(53)

        ' The header columns of 394 and 53 give the same 447 total as the 187 and 260 bodies
        ' below.
        _THeader.addTRow(New TextSize(8), New AlignHorizontal("center"), "NARROW")
        _THeader.addTCell(
            New Paragraph("<b>Podiel energie z obnovitelných zdrojov:</b>",
                          New TextSize(8),
                          New AlignHorizontal("left"),
                          New ColorFore("#0573B8")))
        _THeader.addTCell(New TextBox(D.Value(1, 1), New ColorFore("#FFFFFF"), 10), _
                          New ColorBack("#0672B8"))

        Me.__Table.addTHeader(_THeader)


        ' The first body holds three label and value rows, filled from D rows 2 to 4.
        Dim _TBody As New TBody

        _TBody.addTColumn(187)
        _TBody.addTColumn(260)

        _TBody.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#B6BABC"), "NARROW")
        _TBody.addTCell(New Paragraph("Obnoviteľný zdroj pre výrobu tepla na vykurovanie:"))
        _TBody.addTCell(New TextBox(D.Value(2, 1), 10))

        _TBody.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#B6BABC"), "NARROW")
        _TBody.addTCell(New Paragraph("Obnoviteľný zdroj pre ohrev teplej vody:"))
        _TBody.addTCell(New TextBox(D.Value(3, 1), 10))

        _TBody.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#B6BABC"), "NARROW")
        _TBody.addTCell(New Paragraph("Rekuperácia tepla:"))
        _TBody.addTCell(New TextBox(D.Value(4, 1), 10))

        ' This draws a horizontal grid of 0.3 in white, and the extra argument 3 is passed the
        ' same way to both middle bodies.
        _TBody.addTGrid("TYPE_HORIZONTAL", 0.3, 3, New ColorGrid("#FFFFFF"))

        Me.__Table.addTBody(_TBody)


        ' A new TBody is created here instead of adding a row to the first one, so this row
        ' becomes a separate body with its own grid. Reassigning the variable leaves the earlier
        ' body in place, because it was already added to the table.
        _TBody = New TBody

        _TBody.addTColumn(187)
        _TBody.addTColumn(260)

        _TBody.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#B6BABC"), "NARROW")
        _TBody.addTCell(New Paragraph("Spôsob výroby elektriny z obnoviteľného zdroja:"))
        _TBody.addTCell(New TextBox(D.Value(5, 1), 10))

        _TBody.addTGrid("TYPE_HORIZONTAL", 0.3, 3, New ColorGrid("#FFFFFF"))

        Me.__Table.addTBody(_TBody)


        ' The last body switches back to the 394/53 split, so its highlighted value from D row 6
        ' sits in the same narrow column as the header value.
        _TBody = New TBody

        _TBody.addTColumn(394)
        _TBody.addTColumn(53)

        _TBody.addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#B6BABC"), "NARROW")
        _TBody.addTCell(New Paragraph("Exportovaná energia z obnoviteľného zdroja (druh) v kWh/(m<sup>2</sup>.a):",
                                      New AlignHorizontal("left")))
        _TBody.addTCell(New TextBox(D.Value(6, 1), New ColorFore("#FFFFFF"), 10), _
                        New ColorBack("#0672B8"))

        Me.__Table.addTBody(_TBody)

    End Sub

End Class
End Namespace
