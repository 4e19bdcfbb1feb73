' Builds a PDF block for partial delivered energies: a bold heading, then a table with a two-row
' header and five numbered data rows that compare a reference building with an assessed building
' across six energy uses. init is the entry point. It clears the paragraph list and then runs the
' paragraph builder before the table builder, so the heading always comes before the table. Every
' data cell is read from the Data object through Value(column, row), where column 1 to 12 follows
' the header's Ref./Ass. pairs and row 1 to 5 matches the numbered body rows.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
    ''' <summary>
    ''' Fills the __Paragraphs and __Table members that it inherits from Block instead of declaring
    ''' its own.
    ''' </summary>
    Public Class BDilciDodaneEnergie
        Inherits Block

        Public Overrides Sub init(ByVal D As Dataa.Data)
            ' Clearing the list first means a repeated init on the same block does not stack a
            ' second heading.
            __Paragraphs.Clear()

            addParagraphs(D)
            addTable(D)
        End Sub

        Private Sub addParagraphs(ByVal D As Dataa.Data)
            ' The heading uses 12 pt, which is larger than the 10 pt header and the 9 pt body.
            __Paragraphs.Add( _
                New Contents.Paragraph( _
                    "<b>b) partial delivered energies</b>", _
                    New TextSize(12), _
                    New AlignHorizontal("left") _
                ) _
            )
        End Sub

        Private Sub addTable(ByVal D As Dataa.Data)
            ' Each call creates a new table, so any header and body from an earlier init are
            ' discarded rather than appended to.
            __Table = New Tables.Table()

            '***** HEADER ****
            Dim THeader As New THeader()
            With THeader
                ' The widths are 20, 84 and thirteen columns of 29, giving 15 columns. The body
                ' repeats the same widths, split as 20, 84, 29 and twelve columns of 29, so the
                ' vertical lines of both parts line up.
                .addTColumn(20)
                .addTColumn(84)
                For i = 1 To 13
                    .addTColumn(29)
                Next

                '1th.row
                .addTRow(New TextSize(10), New AlignHorizontal("center"), New ColorBack("#F0F0F0"), 67)
                ' The row-number caption spans both header rows.
                .addTCell(New Paragraph("r."), New MergeRows(2))
                ' The blank corner cell covers the label and unit columns across both header rows.
                .addTCell(New Paragraph(""), New MergeColumns(2), New MergeRows(2))
                ' Each energy-use heading spans two columns, one per building. Six groups of two
                ' make 12 columns, plus the 3 leading ones, for 15.
                .addTCell(New ParagraphVertical("<b>Heating</b>"), New MergeColumns(2))
                .addTCell(New ParagraphVertical("<b>Cooling</b>"), New MergeColumns(2))
                .addTCell(New ParagraphVertical("<b>Ventilation</b>"), New MergeColumns(2))
                .addTCell(New ParagraphVertical("<b>Air<br>humidity<br>adjustment</b>"), New MergeColumns(2))
                .addTCell(New ParagraphVertical("<b>Hot water<br>preparation</b>"), New MergeColumns(2))
                .addTCell(New ParagraphVertical("<b>Lighting</b>"), New MergeColumns(2))

                '2th.row
                .addTRow(New TextSize(10), New AlignHorizontal("center"), New ColorBack("#F0F0F0"), 67)
                ' The second row starts at column 4, the first data column, because columns 1 to 3
                ' are still taken by the row-spanning cells above.
                .moveToTColumn(4)
                ' Odd data columns are the reference building and even ones the assessed building.
                ' This order defines the first argument of D.Value in the body, so column 1 is
                ' heating for the reference building and column 12 is lighting for the assessed
                ' building.
                .addTCell(New ParagraphVertical("Ref. building"))
                .addTCell(New ParagraphVertical("Ass. building"))
                .addTCell(New ParagraphVertical("Ref. building"))
                .addTCell(New ParagraphVertical("Ass. building"))
                .addTCell(New ParagraphVertical("Ref. building"))
                .addTCell(New ParagraphVertical("Ass. building"))
                .addTCell(New ParagraphVertical("Ref. building"))
                .addTCell(New ParagraphVertical("Ass. building"))
                .addTCell(New ParagraphVertical("Ref. building"))
                .addTCell(New ParagraphVertical("Ass. building"))
                .addTCell(New ParagraphVertical("Ref. building"))
                .addTCell(New ParagraphVertical("Ass. building"))

                '---- System of Borders ----
                .addTGrid("TYPE_INNER", 0.3)
                ' Line index 0 is the top edge and 2 is the line below the second header row. In
                ' the vertical calls, 0 and 15 are the outer left and right edges.
                .addTGrid("TYPE_HORIZONTAL", 1.3, 0)
                .addTGrid("TYPE_HORIZONTAL", 0.3, 2)
                ' Under columns 1, 2 and 3 the line below the header is drawn at 1.3, while the
                ' rest of that line keeps the 0.3 weight from the previous call.
                .addTGrid("TYPE_HORIZONTAL", 1.3, 2, New List(Of Integer)(New Integer() {1, 2, 3}))
                .addTGrid("TYPE_VERTICAL", 1.3, 0)
                .addTGrid("TYPE_VERTICAL", 1.3, 15)
            End With
            __Table.addTHeader(THeader)


            '***** BODY ****
            Dim TBody As New TBody()
            With TBody
                .addTColumn(20) 'r.
                .addTColumn(84) 'Label
                .addTColumn(29) 'Unit
                For i = 1 To 12
                    .addTColumn(29)
                Next

                '1th.row
                .addTRow(New TextSize(9), New AlignHorizontal("center"), New ColorBack("#FFFFFF"), 67)
                ' Only the caption, label and unit cells get the grey fill. Data cells keep the
                ' white row background.
                .addTCell(New Paragraph("(1)"), New ColorBack("#F0F0F0"))
                .addTCell(New Paragraph("Energy need", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
                .addTCell(New ParagraphVertical("[MWh/year]"), New ColorBack("#F0F0F0"))
                ' D.Value(1, 1) is heating for the reference building, and D.Value(2, 1) is
                ' heating for the assessed building.
                .addTCell(New ParagraphVertical(D.Value(1, 1)))
                .addTCell(New ParagraphVertical(D.Value(2, 1)))
                .addTCell(New ParagraphVertical(D.Value(3, 1)))
                .addTCell(New ParagraphVertical(D.Value(4, 1)))
                ' The ventilation pair shows a bold x on a lighter shade instead of a value, and
                ' so does the lighting pair further on. Row 1 therefore reads only columns 1 to 4
                ' and 7 to 10 from D.
                .addTCell(New ParagraphVertical("<b>x</b>"), New ColorBack("#F9F9F9"))
                .addTCell(New ParagraphVertical("<b>x</b>"), New ColorBack("#F9F9F9"))
                .addTCell(New ParagraphVertical(D.Value(7, 1)))
                .addTCell(New ParagraphVertical(D.Value(8, 1)))
                .addTCell(New ParagraphVertical(D.Value(9, 1)))
                .addTCell(New ParagraphVertical(D.Value(10, 1)))
                .addTCell(New ParagraphVertical("<b>x</b>"), New ColorBack("#F9F9F9"))
                .addTCell(New ParagraphVertical("<b>x</b>"), New ColorBack("#F9F9F9"))

                '2th.row
                .addTRow(New TextSize(9), New AlignHorizontal("center"), New ColorBack("#FFFFFF"), 67)
                .addTCell(New Paragraph("(2)"), New ColorBack("#F0F0F0"))
                .addTCell(New Paragraph("Calculated<br>energy use", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
                .addTCell(New ParagraphVertical("[MWh/year]"), New ColorBack("#F0F0F0"))
                ' Rows 2 to 5 read all twelve columns. For example, D.Value(3, 2) is the cooling
                ' figure for the reference building on the calculated-energy-use row.
                .addTCell(New ParagraphVertical(D.Value(1, 2)))
                .addTCell(New ParagraphVertical(D.Value(2, 2)))
                .addTCell(New ParagraphVertical(D.Value(3, 2)))
                .addTCell(New ParagraphVertical(D.Value(4, 2)))
                .addTCell(New ParagraphVertical(D.Value(5, 2)))
                .addTCell(New ParagraphVertical(D.Value(6, 2)))
                .addTCell(New ParagraphVertical(D.Value(7, 2)))
                .addTCell(New ParagraphVertical(D.Value(8, 2)))
                .addTCell(New ParagraphVertical(D.Value(9, 2)))
                .addTCell(New ParagraphVertical(D.Value(10, 2)))
                .addTCell(New ParagraphVertical(D.Value(11, 2)))
                .addTCell(New ParagraphVertical(D.Value(12, 2)))

                '3th.row
                .addTRow(New TextSize(9), New AlignHorizontal("center"), New ColorBack("#FFFFFF"), 67)
                .addTCell(New Paragraph("(3)"), New ColorBack("#F0F0F0"))
                .addTCell(New Paragraph("Auxiliary<br>energy use", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
                .addTCell(New ParagraphVertical("[MWh/year]"), New ColorBack("#F0F0F0"))
                .addTCell(New ParagraphVertical(D.Value(1, 3)))
                .addTCell(New ParagraphVertical(D.Value(2, 3)))
                .addTCell(New ParagraphVertical(D.Value(3, 3)))
                .addTCell(New ParagraphVertical(D.Value(4, 3)))
                .addTCell(New ParagraphVertical(D.Value(5, 3)))
                .addTCell(New ParagraphVertical(D.Value(6, 3)))
                .addTCell(New ParagraphVertical(D.Value(7, 3)))
                .addTCell(New ParagraphVertical(D.Value(8, 3)))
                .addTCell(New ParagraphVertical(D.Value(9, 3)))
                .addTCell(New ParagraphVertical(D.Value(10, 3)))
                .addTCell(New ParagraphVertical(D.Value(11, 3)))
                .addTCell(New ParagraphVertical(D.Value(12, 3)))

                '4th.row
                .addTRow(New TextSize(9), New AlignHorizontal("center"), New ColorBack("#FFFFFF"), 67)
                .addTCell(New Paragraph("(4)"), New ColorBack("#F0F0F0"))
                ' The label states the rule that row 4 is row 2 plus row 3, but nothing is added
                ' up here. The cells below show whatever D returns for row 4.
                .addTCell(New Paragraph("Partial delivered<br>energy<br>(r.4)=(r.2)+(r.3)", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
                .addTCell(New ParagraphVertical("[MWh/year]"), New ColorBack("#F0F0F0"))
                .addTCell(New ParagraphVertical(D.Value(1, 4)))
                .addTCell(New ParagraphVertical(D.Value(2, 4)))
                .addTCell(New ParagraphVertical(D.Value(3, 4)))
                .addTCell(New ParagraphVertical(D.Value(4, 4)))
                .addTCell(New ParagraphVertical(D.Value(5, 4)))
                .addTCell(New ParagraphVertical(D.Value(6, 4)))
                .addTCell(New ParagraphVertical(D.Value(7, 4)))
                .addTCell(New ParagraphVertical(D.Value(8, 4)))
                .addTCell(New ParagraphVertical(D.Value(9, 4)))
                .addTCell(New ParagraphVertical(D.Value(10, 4)))
                .addTCell(New ParagraphVertical(D.Value(11, 4)))
                .addTCell(New ParagraphVertical(D.Value(12, 4)))

                '5th.row
                .addTRow(New TextSize(9), New AlignHorizontal("center"), New ColorBack("#FFFFFF"), 67)
                .addTCell(New Paragraph("(5)"), New ColorBack("#F0F0F0"))
                ' The trailing non-breaking space is part of the label text, after the
                ' superscripted unit.
                .addTCell(New Paragraph("Specific partial<br>delivered<br>energy related<br>to total energy<br>reference<br>surface<br>(r.4) / m<sup>2</sup> &nbsp;", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
                .addTCell(New ParagraphVertical("[kWh/(m2.year)]"), New ColorBack("#F0F0F0"))
                ' Row 5 is labelled kWh/(m2.year) while rows 1 to 4 are MWh/year. Values are shown
                ' exactly as read, with no unit conversion in this block.
                .addTCell(New ParagraphVertical(D.Value(1, 5)))
                .addTCell(New ParagraphVertical(D.Value(2, 5)))
                .addTCell(New ParagraphVertical(D.Value(3, 5)))
                .addTCell(New ParagraphVertical(D.Value(4, 5)))
                .addTCell(New ParagraphVertical(D.Value(5, 5)))
                .addTCell(New ParagraphVertical(D.Value(6, 5)))
                .addTCell(New ParagraphVertical(D.Value(7, 5)))
                .addTCell(New ParagraphVertical(D.Value(8, 5)))
                .addTCell(New ParagraphVertical(D.Value(9, 5)))
                .addTCell(New ParagraphVertical(D.Value(10, 5)))
                .addTCell(New ParagraphVertical(D.Value(11, 5)))
                .addTCell(New ParagraphVertical(D.Value(12, 5)))

                '---- System of Borders ----
                .addTGrid("TYPE_INNER", 0.3)
                ' These top-edge lines mirror the header's bottom line, thin overall and heavy
                ' under columns 1 to 3, so the seam between header and body looks the same from
                ' either side.
                .addTGrid("TYPE_HORIZONTAL", 0.3, 0)
                .addTGrid("TYPE_HORIZONTAL", 1.3, 0, New List(Of Integer)(New Integer() {1, 2, 3}))
                ' Index 5 is the line below the fifth and last body row, which closes the table
                ' with a heavy rule.
                .addTGrid("TYPE_HORIZONTAL", 1.3, 5)
                .addTGrid("TYPE_VERTICAL", 1.3, 0)
                ' The heavy line after column 3 separates the caption, label and unit columns from
                ' the twelve data columns. The header has no matching line because its corner cell
                ' spans those columns.
                .addTGrid("TYPE_VERTICAL", 1.3, 3)
                .addTGrid("TYPE_VERTICAL", 1.3, 15)
            End With
            ' The body is attached after the header, completing the table that init built for this
            ' block.
            __Table.addTBody(TBody)

        End Sub

    End Class
End Namespace
