' Builds the CO2 emissions panel of the first certificate page. init empties the inherited
' paragraph list. addParagraphs then fills it with a marker glyph and a row of scale labels.
' addTable replaces the inherited table with one header row that holds the caption and a single
' value from D. The paragraph list has to be cleared on every call, but the table needs no
' clearing because it is reassigned.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
Public Class Strana01ZelenyObdelnikEmisie
    Inherits Block

    Public Overrides Sub init(ByVal D As Dataa.Data)

        ' Clearing first keeps init repeatable, since a second call would otherwise append a
        ' second set of scale labels after the first.
        Me.__Paragraphs.Clear()

        Me.addParagraphs(D)
        Me.addTable(D)

    End Sub

    Private Sub addParagraphs(ByVal D As Dataa.Data)

        ' The marker glyph goes in first, ahead of the scale labels, so it holds index 0 in the
        ' list. D is not read anywhere in this method.
        Me.__Paragraphs.Add(New Paragraph("▼", New TextSize(12), New AlignHorizontal("left")))

        ' The scale labels run from 0 to 100 in steps of 10 and end with >110. That makes thirteen
        ' entries counting the marker, and each label is size 7 and left aligned.
        Me.__Paragraphs.Add(New Paragraph("0", New TextSize(7), New AlignHorizontal("left")))
        Me.__Paragraphs.Add(New Paragraph("10", New TextSize(7), New AlignHorizontal("left")))
        Me.__Paragraphs.Add(New Paragraph("20", New TextSize(7), New AlignHorizontal("left")))
        Me.__Paragraphs.Add(New Paragraph("30", New TextSize(7), New AlignHorizontal("left")))
        Me.__Paragraphs.Add(New Paragraph("40", New TextSize(7), New AlignHorizontal("left")))
        Me.__Paragraphs.Add(New Paragraph("50", New TextSize(7), New AlignHorizontal("left")))
        Me.__Paragraphs.Add(New Paragraph("60", New TextSize(7), New AlignHorizontal("left")))
        Me.__Paragraphs.Add(New Paragraph("70", New TextSize(7), New AlignHorizontal("left")))
        Me.__Paragraphs.Add(New Paragraph("80", New TextSize(7), New AlignHorizontal("left")))
        Me.__Paragraphs.Add(New Paragraph("90", New TextSize(7), New AlignHorizontal("left")))
        Me.__Paragraphs.Add(New Paragraph("100", New TextSize(7), New AlignHorizontal("left")))
        Me.__Paragraphs.Add(New Paragraph(">110", New TextSize(7), New AlignHorizontal("left")))

    End Sub

    Private Sub addTable(ByVal D As Dataa.Data)

        Me.__Table = New Table

        Dim _THeader As New THeader

        ' Columns of 394 and 53 total 447, the same overall width used by the other tables in this
        ' folder.
        _THeader.addTColumn(394)
        _THeader.addTColumn(53)

        _THeader.addTRow(New TextSize(9), New AlignHorizontal("center"), "NARROW")
        _THeader.addTCell(
            New Paragraph("<b>Emisie CO<sub>2</sub></b> v kg/(m<sup>2</sup>.a)", New TextSize(9), New AlignHorizontal("left")))
        ' The second cell shows D.Value(1, 1) in white on the blue fill. The fill colour is passed
        ' to the cell, not to the paragraph.
        _THeader.addTCell(
            New Paragraph(D.Value(1, 1), New ColorFore("#FFFFFF")), New ColorBack("#0672B8"))

        Me.__Table.addTHeader(_THeader)

    End Sub

End Class
End Namespace
