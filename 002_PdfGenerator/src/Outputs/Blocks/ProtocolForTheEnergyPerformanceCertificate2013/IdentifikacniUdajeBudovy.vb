' Builds the "Basic information about the evaluated building" block of the certificate protocol.
' init empties the inherited paragraph list and adds one underlined heading, then replaces the
' inherited table with a one-column header and an eight-row body of labels and values. Each value
' cell reads D.Value(n, 1), where n is the row's position from 1 to 8. The data must therefore
' supply the items in this order: address, cadastral area, parcel, commissioning date, owner,
' owner address, identification number and contact.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
Public Class IdentifikacniUdajeBudovy
    Inherits Block

#Region "methods"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Sub init(D As Data)

        ' Clearing first stops a repeated init from stacking a second heading; the table needs no
        ' clearing because addTable assigns a new Table.
        __Paragraphs.Clear()
        addParagraphs(D)
        addTable(D)

    End Sub

    Private Sub addParagraphs(D As Data)

        __Paragraphs.Add(New Paragraph("<b><u>Basic information about the evaluated building</u></b>", New TextSize(13), New AlignHorizontal("left")))

    End Sub

    Private Sub addTable(D As Data)

        __Table = New Table
        Dim header As New THeader
        ' The width 481 matches the body's two columns (262 + 219 = 481), so the header spans the
        ' full body width.
        header.addTColumn(481)
        header.addTRow(New TextSize(12), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
        header.addTCell(New Paragraph("<b>Building identification data</b>"), New TextPadding(3, 3, 3, 3))
        header.addTGrid("TYPE_OUTER", 1.3)

        __Table.addTHeader(header)

        Dim body As New TBody
        body.addTColumn(262)
        body.addTColumn(219)

        body.addTRow(New TextSize(11), New AlignHorizontal("left"))
        body.addTCell(New Paragraph("Building address (place, street, street number, ZIP code):"), New ColorBack("#F0F0F0"))
        ' The address and owner cells use multiline boxes and the others use single-line ones; all
        ' values are drawn at size 10, under labels at size 11.
        body.addTCell(New TextBoxMultiline(D.Value(1, 1), New TextSize(10), 44))

        body.addTRow(New TextSize(11), New AlignHorizontal("left"))
        body.addTCell(New Paragraph("Cadastral area:"), New ColorBack("#F0F0F0"))
        body.addTCell(New TextBox(D.Value(2, 1), New TextSize(10)))

        body.addTRow(New TextSize(11), New AlignHorizontal("left"))
        body.addTCell(New Paragraph("Parcel number:"), New ColorBack("#F0F0F0"))
        body.addTCell(New TextBox(D.Value(3, 1), New TextSize(10)))

        body.addTRow(New TextSize(11), New AlignHorizontal("left"))
        body.addTCell(New Paragraph("Date of building commissioning<br>(or expected date of commissioning):"), New ColorBack("#F0F0F0"))
        body.addTCell(New TextBox(D.Value(4, 1), New TextSize(10)))

        body.addTRow(New TextSize(11), New AlignHorizontal("left"))
        body.addTCell(New Paragraph("Owner or builder:"), New ColorBack("#F0F0F0"))
        body.addTCell(New TextBoxMultiline(D.Value(5, 1), New TextSize(10), 33))

        body.addTRow(New TextSize(11), New AlignHorizontal("left"))
        body.addTCell(New Paragraph("Address:"), New ColorBack("#F0F0F0"))
        body.addTCell(New TextBoxMultiline(D.Value(6, 1), New TextSize(10), 44))

        body.addTRow(New TextSize(11), New AlignHorizontal("left"))
        body.addTCell(New Paragraph("Company identification number:"), New ColorBack("#F0F0F0"))
        body.addTCell(New TextBox(D.Value(7, 1), New TextSize(10)))

        body.addTRow(New TextSize(11), New AlignHorizontal("left"))
        body.addTCell(New Paragraph("Tel./e-mail:"), New ColorBack("#F0F0F0"))
        body.addTCell(New TextBox(D.Value(8, 1), New TextSize(10)))

        body.addTGrid("TYPE_INNER", 0.3)
        ' In these blocks index 0 and the row count mark the outer edges, so index 4 is the
        ' boundary after the commissioning date row, which separates the building rows from the
        ' owner rows.
        body.addTGrid("TYPE_HORIZONTAL", 1.3, 4)
        body.addTGrid("TYPE_OUTER", 1.3)

        __Table.addTBody(body)

    End Sub

#End Region

End Class
End Namespace
