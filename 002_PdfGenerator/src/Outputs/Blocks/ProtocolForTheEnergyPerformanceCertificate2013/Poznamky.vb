' Builds the Notes block. init clears the paragraph list, adds an underlined heading and creates a
' fresh single-cell table, 481 wide like the other blocks. The cell holds one multiline box filled
' from D.Value(1, 1) and has an outer border.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
Public Class Poznamky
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

        __Paragraphs.Add(New Paragraph("<b><u>Notes</u></b>", New TextSize(13), New AlignHorizontal("left")))

    End Sub

    Private Sub addTable(D As Data)

        __Table = New Table
        Dim body As New TBody
        body.addTColumn(481)
        body.addTRow(New TextSize(10), New AlignHorizontal("left"))
        body.addTCell(New TextBoxMultiline(D.Value(1, 1), 140))
        body.addTGrid("TYPE_OUTER", 1.3)

        __Table.addTBody(body)

    End Sub

#End Region

End Class
End Namespace
