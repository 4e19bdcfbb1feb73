' Builds the assessment-of-appropriateness table for recommended measures, with no heading
' paragraph, since init only clears the paragraph list and calls addTable. The table has a
' three-row header over five columns and two separate bodies, the first with five columns and the
' second with three. Each column set adds up to 481 (127 + 93 + 87 × 3, and 127 + 204 + 150). Data
' items are read by D.Value(n, c), where n numbers the form rows 1 to 10 in order and c is the
' value column within that row.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
Public Class PosouzeniVhodnostiOpatreni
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
        Dim body As TBody

        With header
            .addTColumn(127)
            .addTColumn(93)
            .addTColumn(87)
            .addTColumn(87)
            .addTColumn(87)

            .addTRow(New TextSize(10), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
            ' MergeRows(3) makes this first cell cover column 1 in all three header rows, and
            ' MergeColumns(4) spreads the next cell over columns 2 to 5.
            .addTCell(New Paragraph("<b>Measure</b>"), New MergeRows(3))
            .addTCell(New Paragraph("<b>Assessment of appropriateness</b>"), New MergeColumns(4))

            .addTRow(New TextSize(10), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
            ' Column 1 is still taken by the merged Measure cell, so this row starts at column 2.
            .moveToTColumn(2)
            .addTCell(New Paragraph("<b>Building<br>components and<br>constructions</b>"), New MergeRows(2))
            .addTCell(New Paragraph("<b>Technical<br>systems in the<br>building</b>"), New MergeRows(2))
            .addTCell(New Paragraph("<b>Maintenance<br>and operation<br>of building<br>systems</b>"), New MergeRows(2))
            ' This cell is not merged downward, which leaves column 5 of the third row free for a
            ' value.
            .addTCell(New Paragraph("<b>Other - please<br>specify:</b>"))

            .addTRow(New TextSize(10), New AlignHorizontal("center"))
            ' Columns 1 to 4 of this row are taken by cells merged down from the rows above, so
            ' the only free cell is column 5, under "Other - please specify".
            .moveToTColumn(5)
            .addTCell(New TextBox(D.Value(1, 1)))

            .addTGrid("TYPE_INNER", 0.3)
            .addTGrid("TYPE_HORIZONTAL", 1.3, 0)
            .addTGrid("TYPE_HORIZONTAL", 0.3, 3)
            .addTGrid("TYPE_HORIZONTAL", 1.3, 3, New List(Of Integer)({1}))
            .addTGrid("TYPE_VERTICAL", 1.3, 0)
            ' Boundary indices run from 0 to the column count, so 0 and 5 are the left and right
            ' edges of the five-column header.
            .addTGrid("TYPE_VERTICAL", 1.3, 5)
        End With

        __Table.addTHeader(header)

        body = New TBody
        With body
            .addTColumn(127)
            .addTColumn(93)
            .addTColumn(87)
            .addTColumn(87)
            .addTColumn(87)

            .addTRow(New TextSize(10), New AlignHorizontal("center"))
            .addTCell(New Paragraph("Technical suitability", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            ' Each suitability row reads four values, D.Value(n, 1) to D.Value(n, 4), one for each
            ' assessment column from building components to other.
            .addTCell(New TextBox(D.Value(2, 1)))
            .addTCell(New TextBox(D.Value(2, 2)))
            .addTCell(New TextBox(D.Value(2, 3)))
            .addTCell(New TextBox(D.Value(2, 4)))

            .addTRow(New TextSize(10), New AlignHorizontal("center"))
            .addTCell(New Paragraph("Functional suitability", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            .addTCell(New TextBox(D.Value(3, 1)))
            .addTCell(New TextBox(D.Value(3, 2)))
            .addTCell(New TextBox(D.Value(3, 3)))
            .addTCell(New TextBox(D.Value(3, 4)))

            .addTRow(New TextSize(10), New AlignHorizontal("center"))
            .addTCell(New Paragraph("Economical suitability", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            .addTCell(New TextBox(D.Value(4, 1)))
            .addTCell(New TextBox(D.Value(4, 2)))
            .addTCell(New TextBox(D.Value(4, 3)))
            .addTCell(New TextBox(D.Value(4, 4)))

            .addTRow(New TextSize(10), New AlignHorizontal("left"), New AlignVertical("top"))
            .addTCell(New Paragraph("<b>Recommendations<br>for implementation<br>and justification</b>"), New ColorBack("#F0F0F0"))
            ' MergeColumns(4) spans columns 2 to 5, 93 + 87 × 3 = 354 wide, so each of the
            ' remaining rows in this body holds a single value beside its label.
            .addTCell(New TextBoxMultiline(D.Value(5, 1), 480), New MergeColumns(4))

            .addTRow(New TextSize(10), New AlignHorizontal("left"))
            .addTCell(New Paragraph("<b>Date of recommended<br>measures preparing</b>"), New ColorBack("#F0F0F0"))
            .addTCell(New TextBox(D.Value(6, 1)), New MergeColumns(4))

            .addTRow(New TextSize(10), New AlignHorizontal("left"))
            .addTCell(New Paragraph("<b>Author of analysis</b>"), New ColorBack("#F0F0F0"))
            .addTCell(New TextBox(D.Value(7, 1)), New MergeColumns(4))

            .addTGrid("TYPE_INNER", 0.3)
            .addTGrid("TYPE_HORIZONTAL", 0.3, 0)
            .addTGrid("TYPE_HORIZONTAL", 1.3, 0, New List(Of Integer)({1}))
            .addTGrid("TYPE_HORIZONTAL", 0.3, 6)
            .addTGrid("TYPE_VERTICAL", 1.3, 0)
            ' Index 1 separates the label column from the four assessment columns.
            .addTGrid("TYPE_VERTICAL", 1.3, 1)
            .addTGrid("TYPE_VERTICAL", 1.3, 5)
        End With

        __Table.addTBody(body)

        body = New TBody
        With body
            .addTColumn(127)
            .addTColumn(204)
            .addTColumn(150)

            .addTRow(New TextSize(10), New AlignHorizontal("center"))
            ' MergeRows(3) lets the "Energy assessment" label fill column 1 in all three rows of
            ' this body, which is why the next two rows start with moveToTColumn(2).
            .addTCell(New Paragraph("<b>Energy assessment</b>", New AlignHorizontal("left")), New MergeRows(3), New ColorBack("#F0F0F0"))
            .addTCell(New Paragraph("Energy assessment is a part of the analysis", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            .addTCell(New TextBox(D.Value(8, 1)))

            .addTRow(New TextSize(10), New AlignHorizontal("left"))
            .moveToTColumn(2)
            .addTCell(New Paragraph("Date of the energy assessment preparation"), New ColorBack("#F0F0F0"))
            .addTCell(New TextBox(D.Value(9, 1)))

            .addTRow(New TextSize(10), New AlignHorizontal("left"))
            .moveToTColumn(2)
            .addTCell(New Paragraph("Author of energy assessment"), New ColorBack("#F0F0F0"))
            .addTCell(New TextBox(D.Value(10, 1)))

            .addTGrid("TYPE_INNER", 0.3)
            .addTGrid("TYPE_HORIZONTAL", 0.3, 0)
            .addTGrid("TYPE_HORIZONTAL", 1.3, 0, New List(Of Integer)({1, 3}))
            .addTGrid("TYPE_HORIZONTAL", 1.3, 3)
            .addTGrid("TYPE_VERTICAL", 1.3, 0)
            .addTGrid("TYPE_VERTICAL", 1.3, 2)
            ' Index 2 separates the descriptions from the values, and index 3 is the right edge of
            ' this three-column body.
            .addTGrid("TYPE_VERTICAL", 1.3, 3)
        End With

        __Table.addTBody(body)

    End Sub

#End Region

End Class
End Namespace
