' Builds a report block made of a short note and a table that compares a building's calculated
' mean thermal transmittance with its reference value. init fills the block's inherited
' __Paragraphs and __Table from one Data set, and the table has a three-row header and a body. The
' header and the body declare the same four column widths (176, 108, 117, 80) so that their
' columns line up. Each data row supplies four values, which are shown as text.
Imports PdfGenerator.Contents
Imports PdfGenerator.Properties
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa

Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
Public Class A2PozadavkyNaPrumernySoucinitelProstupuTeplaBudova
    Inherits Block

    ''' <summary>
    ''' The paragraph list is cleared before it is rebuilt, so a repeated init does not add the note
    ''' twice; addTable always assigns a new Table, so that part needs no clearing.
    ''' </summary>
    Public Overrides Sub init(D As Data)
        __Paragraphs.Clear()
        addParagraphs(D)
        addTable(D)
    End Sub

    Private Sub addParagraphs(D As Data)
        __Paragraphs.Add(New Paragraph("<u>Note:</u>", New TextSize(10), New AlignHorizontal("left")))
        __Paragraphs.Add(New Paragraph("The evaluation of the fulfillment of requirements is required for a new building, a building with almost zero energy consumption and for larger changes of the completed building in the case of evaluation of energy performance in accordance with § 6, paragraph 2, point. a) and point b).", New TextSize(10), New AlignHorizontal("justified")))
    End Sub

    Private Sub addTable(D As Data)
        __Table = New Table()

        Dim tHeader As THeader = New THeader()

        tHeader.addTColumn(176)
        tHeader.addTColumn(108)
        tHeader.addTColumn(117)
        tHeader.addTColumn(80)

        ' The first header row sets size, alignment and grey background for the cells in it.
        tHeader.addTRow(New TextSize(10), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
        ' This cell spans all three header rows, so rows two and three have no cell of their own
        ' in the first column.
        tHeader.addTCell(New Paragraph("<b>Building</b>"), New MergeRows(3))
        ' This heading spans columns two to four and sits above the three value columns.
        tHeader.addTCell(New Paragraph("<b>Mean thermal transmittance of the building</b>"), New MergeColumns(3))

        tHeader.addTRow(New TextSize(10), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
        ' Moves past the first column, which the merged cell already fills, so the next three
        ' cells land under the merged heading.
        tHeader.moveToTColumn(2)
        tHeader.addTCell(New Paragraph("<b>Calculated value<br>U<sub>em</sub><br leading=120%>(U<sub>em</sub> = H<sub>T</sub>/A)</b>"))
        tHeader.addTCell(New Paragraph("<b>Reference value<br>U<sub>em,R</sub><br leading=120%>(U<sub>em,R</sub> = Σ(V<sub>j</sub>·U<sub>em,R,j</sub>)/V)</b>"))
        tHeader.addTCell(New Paragraph("<b>Fulfilled</b>"))

        tHeader.addTRow(New TextSize(10), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
        tHeader.moveToTColumn(2)
        tHeader.addTCell(New Paragraph("[W/(m<sup>2</sup>K)]"))
        tHeader.addTCell(New Paragraph("[W/(m<sup>2</sup>K)]"))
        tHeader.addTCell(New Paragraph("[yes/no]"))

        ' The inner lines are thin and the outer border is heavy; the body repeats the same
        ' settings so the table looks uniform.
        tHeader.addTGrid("TYPE_INNER", 0.3)
        tHeader.addTGrid("TYPE_OUTER", 1.3)

        __Table.addTHeader(tHeader)

        Dim tBody As TBody = New TBody

        With tBody
            ' These widths must match the header's, or the body columns will not align under their
            ' headings.
            .addTColumn(176)
            .addTColumn(108)
            .addTColumn(117)
            .addTColumn(80)

            ' Rows of D are read from index 1 up to Count, and columns 1 to 4 are read from each
            ' row; an empty D leaves only the header.
            For index As Integer = 1 To D.Count()

                .addTRow(New TextSize(9), New AlignHorizontal("center"))
                ' Only the first column is a left-aligned TextBox; the other three cells take the
                ' row's centred alignment.
                .addTCell(New TextBox(CStr(D.Value(index, 1)), New AlignHorizontal("left")))
                .addTCell(New Paragraph(CStr(D.Value(index, 2))))
                .addTCell(New Paragraph(CStr(D.Value(index, 3))))
                .addTCell(New Paragraph(CStr(D.Value(index, 4))))

            Next

            .addTGrid("TYPE_INNER", 0.3)
            .addTGrid("TYPE_OUTER", 1.3)
        End With

        __Table.addTBody(tBody)
    End Sub
End Class
End Namespace
