' Builds the energy specialist identification block. init clears the paragraph list, adds one
' heading and builds a fresh three-row table. Its two columns (191 + 290 = 481) hold a shaded
' label and a value read from D.Value(1, 1) or D.Value(2, 1).
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
Public Class IdentifikacniUdajeEnergetickehoSpecialisty
    Inherits Block

#Region "methods"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Sub init(D As Data)

        __Paragraphs.Clear()
        addParagraphs(D)
        addTable(D)

    End Sub

    Private Sub addParagraphs(D As Data)

        __Paragraphs.Add(New Paragraph("<b><u>Identification data of energy specialist who created the certificate</u></b>", New TextSize(13), New AlignHorizontal("left")))

    End Sub

    Private Sub addTable(D As Data)

        __Table = New Table
        Dim body As New TBody
        body.addTColumn(191)
        body.addTColumn(290)

        body.addTRow(New TextSize(11), New AlignHorizontal("left"))
        body.addTCell(New Paragraph("Name and surname"), New ColorBack("#F0F0F0"))
        body.addTCell(New TextBox(D.Value(1, 1)))

        body.addTRow(New TextSize(11), New AlignHorizontal("left"))
        body.addTCell(New Paragraph("Authorization No. of Ministry of Industry and Trade"), New ColorBack("#F0F0F0"))
        body.addTCell(New TextBox(D.Value(2, 1)))

        body.addTRow(New TextSize(11), New AlignHorizontal("left"))
        ' The padding values of 13, against the 3 used in header cells elsewhere, make this row
        ' larger, and the empty Paragraph beside it leaves the value cell blank.
        body.addTCell(New Paragraph("Energy specialist's signature"), New TextPadding(13, 3, 13, 3), New ColorBack("#F0F0F0"))
        body.addTCell(New Paragraph(""))

        body.addTGrid("TYPE_INNER", 0.3)
        ' Index 1 is the boundary between the label column and the value column, drawn at 1.3 like
        ' the outer frame.
        body.addTGrid("TYPE_VERTICAL", 1.3, 1)
        body.addTGrid("TYPE_OUTER", 1.3)

        __Table.addTBody(body)

    End Sub

#End Region

End Class
End Namespace
