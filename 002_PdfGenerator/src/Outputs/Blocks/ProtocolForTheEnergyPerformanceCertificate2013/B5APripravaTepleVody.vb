' Builds the b.5.a hot water preparation section of the protocol. init resets the inherited
' paragraph list to a heading and notes. It then replaces the inherited table with a three-row
' header over ten columns and a body with one row per record in D. A record whose first value is
' the reference-building marker becomes its own small body, which is added to the table at once
' and so appears ahead of the main body, added only after the loop. The header, the main body and
' each reference body declare the same ten column widths, so those lists must change together.
Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
Public Class B5APripravaTepleVody
    Inherits Block

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Clearing first keeps repeated calls from stacking paragraphs. The table needs no clearing
    ''' because addTable assigns a new one.
    ''' </summary>
    Public Overrides Sub init(ByVal D As Dataa.Data)
        __Paragraphs.Clear()
        addParagraphs(D)
        addTable(D)
    End Sub

    Private Sub addParagraphs(ByVal D As Dataa.Data)
        __Paragraphs.Add(New Contents.Paragraph("<b>b.5.a) hot water preparation</b>", New Properties.TextSize(12), New Properties.AlignHorizontal("left")))
        __Paragraphs.Add(New Contents.Paragraph("<u>Note:</u>", New Properties.TextSize(10), New Properties.AlignHorizontal("left")))
        ' The 1) marker matches the superscript on the efficiency heading in the table header.
        __Paragraphs.Add(New Contents.Paragraph("<sup>1)</sup> not filled in case of thermal energy supply", New Properties.TextSize(10), New Properties.AlignHorizontal("justified")))
    End Sub

    Private Sub addTable(ByVal D As Dataa.Data)
        __Table = New Contents.Tables.Table()
        __Table.rowsMin = 3

        'Header
        Dim h As New Contents.Tables.THeader
        ' These widths add up to 481. The main body and the reference-building body repeat this
        ' list so their cells line up under the header.
        h.addTColumn(91)
        h.addTColumn(58)
        h.addTColumn(46)
        h.addTColumn(53)
        h.addTColumn(40)
        h.addTColumn(35)
        h.addTColumn(31)
        h.addTColumn(31)
        h.addTColumn(48)
        h.addTColumn(48)

        h.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.AlignVertical("top"), New Properties.ColorBack("#F0F0F0"), 80)
        ' This cell spans all three header rows, which is why rows two and three begin by moving
        ' past column 1.
        h.addTCell(New Contents.Paragraph("<b>Assessed<br>building/zone</b>"), New Properties.AlignVertical("middle"), New Properties.MergeRows(3))
        h.addTCell(New Contents.Paragraph("<b>Type of<br>hot water<br>prepara-<br>tion in the<br>building</b>"), New Properties.MergeRows(2))
        h.addTCell(New Contents.Paragraph("<b>Energy<br>carriers</b>"), New Properties.MergeRows(2))
        h.addTCell(New Contents.Paragraph("<b>Coverage<br>of partial<br>energy<br>needs for<br>hot water<br>prepa-<br>ration</b>"), New Properties.MergeRows(2))
        h.addTCell(New Contents.Paragraph("<b>Energy<br>input<br>for hot<br>water<br>prepa-<br>ration</b>"), New Properties.MergeRows(2))
        h.addTCell(New Contents.Paragraph("<b>Hot<br>water<br>tank<br>volu-<br>me</b>"), New Properties.MergeRows(2))
        ' This is the only header cell spanning two columns, 7 and 8. Its η and COP sub-headings
        ' are placed in the second row.
        h.addTCell(New Contents.Paragraph("<b>Efficien-<br>cy of<br>heat<br>source<br>for hot<br>water<br>prepara-<br>tion<sup>1)</sup></b>"), New Properties.MergeColumns(2))
        h.addTCell(New Contents.Paragraph("<b>Specific<br>heat<br>loss of<br>hot<br>water<br>tank<br><br>Q<sub>W,st</sub></b>"), New Properties.MergeRows(2))
        h.addTCell(New Contents.Paragraph("<b>Specific<br>heat<br>loss of<br>hot<br>water<br>distri-<br>bution<br><br>Q<sub>W,dis</sub></b>"), New Properties.MergeRows(2))

        h.addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"), 20)
        ' Columns are counted from 1, and columns 1 to 6 are still covered by the merged cells
        ' above, so the two sub-headings land in columns 7 and 8.
        h.moveToTColumn(7)
        h.addTCell(New Contents.Paragraph("<b>η<sub>W,gen</sub></b>"))
        h.addTCell(New Contents.Paragraph("<b>COP</b>"))

        h.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
        ' Nine unit labels follow and fill columns 2 to 10, with columns 7 and 8 each getting
        ' their own unit.
        h.moveToTColumn(2)
        h.addTCell(New Contents.Paragraph("[-]"))
        h.addTCell(New Contents.Paragraph("[-]"))
        h.addTCell(New Contents.Paragraph("[%]"))
        h.addTCell(New Contents.Paragraph("[kW]"))
        h.addTCell(New Contents.Paragraph("[liters]"))
        h.addTCell(New Contents.Paragraph("[%]"))
        h.addTCell(New Contents.Paragraph("[-]"))
        h.addTCell(New Contents.Paragraph("[Wh/l.d]"))
        h.addTCell(New Contents.Paragraph("[Wh/m.d]"))

        h.addTGrid("TYPE_INNER", 0.3)
        h.addTGrid("TYPE_HORIZONTAL", 0.3, 1, True)
        h.addTGrid("TYPE_VERTICAL", 0.3, 7, True)
        h.addTGrid("TYPE_OUTER", 1.3)

        __Table.addTHeader(h)

        'Body
        Dim b As New Contents.Tables.TBody()
        With b
            'add columns
            .addTColumn(91)
            .addTColumn(58)
            .addTColumn(46)
            .addTColumn(53)
            .addTColumn(40)
            .addTColumn(35)
            .addTColumn(31)
            .addTColumn(31)
            .addTColumn(48)
            .addTColumn(48)

            ' Records are read 1-based, with values in positions 1 to 10. An empty D leaves the
            ' body with columns and grid lines but no rows.
            For i As Integer = 1 To D.Count()
                ' Only an exact match of the whole first value selects this branch. Each matching
                ' record produces its own reference body.
                If D.Value(i, 1) = "@@Referenční budova" Then 'reference building
                    Dim nt As New Contents.Tables.TBody

                    'add columns
                    nt.addTColumn(91)
                    nt.addTColumn(58)
                    nt.addTColumn(46)
                    nt.addTColumn(53)
                    nt.addTColumn(40)
                    nt.addTColumn(35)
                    nt.addTColumn(31)
                    nt.addTColumn(31)
                    nt.addTColumn(48)
                    nt.addTColumn(48)

                    nt.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
                    nt.addTCell(New Contents.Paragraph("Reference building", New Properties.AlignHorizontal("left")))

                    'for specific columns give special grey background
                    nt.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                    nt.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                    nt.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                    nt.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                    nt.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))

                    nt.addTCell(New Contents.Paragraph(CStr(D.Value(i, 7)), New Properties.TextSize(9)))
                    nt.addTCell(New Contents.Paragraph(CStr(D.Value(i, 8)), New Properties.TextSize(9)))
                    nt.addTCell(New Contents.Paragraph(CStr(D.Value(i, 9)), New Properties.TextSize(9)))
                    nt.addTCell(New Contents.Paragraph(CStr(D.Value(i, 10)), New Properties.TextSize(9)))

                    nt.addTGrid("TYPE_INNER", 0.3)
                    nt.addTGrid("TYPE_VERTICAL", 0.3, 7, True)
                    nt.addTGrid("TYPE_OUTER", 1.3)
                    ' This body is added straight to the table while the main body is still being
                    ' filled. The reference rows therefore come out ahead of all assessed rows,
                    ' wherever the marker record sits in D.
                    __Table.addTBody(nt)
                    'reference building ----------------------------------------

                    .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
                    ' In the main body the marker record becomes a single caption row spanning all
                    ' ten columns, above the assessed rows that follow it.
                    .addTCell(New Contents.Paragraph("Assessed building/zone:"), New Properties.TextPadding(3), New Properties.MergeColumns(10))
                Else
                    .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))
                    ' Only the first column gets a height sized to its text. The type column uses
                    ' a fixed 40.
                    Dim heightOfTextBoxMultiline As Integer = calculateHeightOfTextBoxMultiline(D.Value(i, 1))
                    .addTCell(New Contents.TextBoxMultiline(D.Value(i, 1), New Properties.AlignHorizontal("left"), heightOfTextBoxMultiline))
                    .addTCell(New Contents.TextBoxMultiline(D.Value(i, 2), New Properties.TextSize(9), 40))
                    .addTCell(New Contents.Paragraph(D.Value(i, 3)))
                    .addTCell(New Contents.TextBox(D.Value(i, 4)))
                    .addTCell(New Contents.TextBox(D.Value(i, 5)))
                    .addTCell(New Contents.Paragraph(D.Value(i, 6)))
                    .addTCell(New Contents.Paragraph(D.Value(i, 7)))
                    .addTCell(New Contents.Paragraph(D.Value(i, 8)))
                    .addTCell(New Contents.Paragraph(D.Value(i, 9)))
                    .addTCell(New Contents.Paragraph(D.Value(i, 10)))
                End If
            Next

            .addTGrid("TYPE_INNER", 0.3)
            .addTGrid("TYPE_VERTICAL", 0.3, 7, True)
            .addTGrid("TYPE_OUTER", 1.3)
        End With
        __Table.addTBody(b)
    End Sub

    ''' <summary>
    ''' Estimates a box height from the text length, assuming about 14 characters per line: 21 plus
    ''' 10 for each line beyond the first. For 30 characters, Ceiling(16/14) is 2, giving 41. For 1
    ''' to 14 characters the ceiling is 0, so the height stays 21. An empty string gives Ceiling(-1)
    ''' = -1, so the height is 11. A null value fails on Length.
    ''' </summary>
    Private Function calculateHeightOfTextBoxMultiline(value As String) As Integer
        Dim default_height = 21
        Dim length_of_text = value.Length
        Dim expected_lines_of_text = Math.Ceiling((length_of_text - 14) / 14)
        ' Math.Ceiling yields a Double, so this sum is a Double that is converted to Integer on
        ' return. It is always a whole number here.
        Dim custom_height = default_height + (expected_lines_of_text * 10)
        Return custom_height
    End Function

End Class
End Namespace
