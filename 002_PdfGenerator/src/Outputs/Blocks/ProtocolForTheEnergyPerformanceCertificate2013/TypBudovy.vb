' Builds the building-type selection table: a one-row shaded header, then a body of three rows
' with three checkbox-and-label pairs each. A second body follows with a checkbox, a label and a
' multiline box for any other type. init clears the paragraph list and adds no heading, so only
' the table is shown. Checkboxes are read as D.Value(row, pair), with rows and pairs each from 1
' to 3; the fourth row uses D.Value(4, 1) for its box and D.Value(4, 2) for the text.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
Public Class TypBudovy
    Inherits Block

#Region "methods"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Sub init(D As Data)

        __Paragraphs.Clear()
        addTable(D)

    End Sub

    Private Sub addTable(D As Data)

        __Table = New Table
        Dim header As New THeader
        header.addTColumn(481)
        header.addTRow(New TextSize(12), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
        header.addTCell(New Paragraph("<b>Building type</b>"), New TextPadding(3, 3, 3, 3))
        header.addTGrid("TYPE_OUTER", 1.3)

        __Table.addTHeader(header)

        Dim body As New TBody
        ' The six columns alternate a 22-wide checkbox with its label (22 + 139 + 22 + 138 + 22 +
        ' 138 = 481), which matches the header width.
        body.addTColumn(22)
        body.addTColumn(139)
        body.addTColumn(22)
        body.addTColumn(138)
        body.addTColumn(22)
        body.addTColumn(138)

        body.addTRow(New TextSize(11), New AlignHorizontal("center"))
        body.addTCell(New CheckBox(D.Value(1, 1)))
        body.addTCell(New Paragraph("Family house", New AlignHorizontal("left")))
        body.addTCell(New CheckBox(D.Value(1, 2)))
        body.addTCell(New Paragraph("Residential house", New AlignHorizontal("left")))
        body.addTCell(New CheckBox(D.Value(1, 3)))
        body.addTCell(New Paragraph("Building for accommod. and catering", New AlignHorizontal("left")))

        body.addTRow(New TextSize(11), New AlignHorizontal("center"))
        body.addTCell(New CheckBox(D.Value(2, 1)))
        body.addTCell(New Paragraph("Administrative building", New AlignHorizontal("left")))
        body.addTCell(New CheckBox(D.Value(2, 2)))
        body.addTCell(New Paragraph("Building for health service", New AlignHorizontal("left")))
        body.addTCell(New CheckBox(D.Value(2, 3)))
        body.addTCell(New Paragraph("Building for education service", New AlignHorizontal("left")))

        body.addTRow(New TextSize(11), New AlignHorizontal("center"))
        body.addTCell(New CheckBox(D.Value(3, 1)))
        body.addTCell(New Paragraph("Building for sport activities", New AlignHorizontal("left")))
        body.addTCell(New CheckBox(D.Value(3, 2)))
        body.addTCell(New Paragraph("Building for business purposes", New AlignHorizontal("left")))
        body.addTCell(New CheckBox(D.Value(3, 3)))
        body.addTCell(New Paragraph("Building for culture activities", New AlignHorizontal("left")))

        body.addTGrid("TYPE_INNER", 0.3)
        body.addTGrid("TYPE_HORIZONTAL", 1.3, 0)
        body.addTGrid("TYPE_HORIZONTAL", 0.3, 3)
        body.addTGrid("TYPE_VERTICAL", 1.3, 0)
        ' Width 0 is passed for boundaries 1, 3 and 5, the lines between each checkbox and its own
        ' label, while boundaries 0 and 6 are the outer edges, drawn at 1.3.
        body.addTGrid("TYPE_VERTICAL", 0, 1)
        body.addTGrid("TYPE_VERTICAL", 0, 3)
        body.addTGrid("TYPE_VERTICAL", 0, 5)
        body.addTGrid("TYPE_VERTICAL", 1.3, 6)

        __Table.addTBody(body)

        body = New TBody
        ' The second body has its own three columns (22 + 121 + 338 = 481) and keeps the first
        ' checkbox column 22 wide, as in the body above.
        body.addTColumn(22)
        body.addTColumn(121)
        body.addTColumn(338)

        body.addTRow(New TextSize(11), New AlignHorizontal("center"), New AlignVertical("top"))
        body.addTCell(New CheckBox(D.Value(4, 1)))
        body.addTCell(New Paragraph("Another building type:", New AlignHorizontal("left")))
        body.addTCell(New TextBoxMultiline(D.Value(4, 2), New TextSize(10), New AlignHorizontal("left"), 33))

        ' With a single row, boundary 0 is the top line, drawn at 0.3, and boundary 1 is the
        ' bottom edge, drawn at 1.3.
        body.addTGrid("TYPE_HORIZONTAL", 0.3, 0)
        body.addTGrid("TYPE_HORIZONTAL", 1.3, 1)
        body.addTGrid("TYPE_VERTICAL", 1.3, 0)
        body.addTGrid("TYPE_VERTICAL", 1.3, 3)

        __Table.addTBody(body)

    End Sub

#End Region

End Class
End Namespace
