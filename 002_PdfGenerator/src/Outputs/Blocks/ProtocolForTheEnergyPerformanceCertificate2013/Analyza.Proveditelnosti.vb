Imports PdfGenerator.Contents
Imports PdfGenerator.Properties
Imports PdfGenerator.Dataa
Imports PdfGenerator.Contents.Tables
Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
''' <summary>
''' Analyza.Proveditelnosti
''' </summary>
Public Class AnalyzaProveditelnosti
    Inherits Block

    ''' <summary>
    ''' Fixed layout that reads records 1 to 10 of D. Records 1 to 3 use columns 1 to 4, and records
    ''' 4 to 10 use column 1 only.
    ''' </summary>
    Public Overrides Sub init(ByVal D As Data)
        ' Clearing first means a second call to init rebuilds the heading instead of adding a copy
        ' after the first one.
        __Paragraphs.Clear()
        ' The heading paragraph is added before the table is built. The heading comes from
        ' addParagraphs, and the table is stored separately in __Table.
        addParagraphs(D)
        addTable(D)
    End Sub

    ''' <summary>
    ''' D is passed in but not read here. The heading is fixed text in bold and underline at size
    ''' 13.
    ''' </summary>
    Private Sub addParagraphs(ByVal D As Data)
        __Paragraphs.Add(New Paragraph("<b><u>" +
                                       "Analysis of the technical, economical and environmental suitability of alternative energy supply systems for new buildings and larger changes of completed buildings" +
                                       "</u></b>", New TextSize(13), New AlignHorizontal("left")))
    End Sub

    Private Sub addTable(ByVal D As Data)
        ' Each call replaces __Table with a new table, so nothing from an earlier init remains.
        ' The header and both bodies are then added to it in that order.
        __Table = New Table()

        Dim tHeader As THeader = New THeader()

        With tHeader
            ' The five widths add up to 481. The first body repeats these same widths, so its
            ' cells line up under the header cells.
            .addTColumn(123)
            .addTColumn(102)
            .addTColumn(98)
            .addTColumn(82)
            .addTColumn(76)

            .addTRow(New TextSize(10), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
            ' The first cell spans both header rows, and the second cell spans the four system
            ' columns. The second row therefore starts at column 2.
            .addTCell(New Paragraph("<b>Alternative systems</b>"), New MergeRows(2))
            .addTCell(New Paragraph("<b>Feasibility assessment</b>"), New MergeColumns(4))
            .addTRow(New TextSize(10), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
            ' Without this move, the next cell would go into column 1, which the merged
            ' Alternative systems cell already fills. The four cells below then take columns 2 to
            ' 5 under Feasibility assessment.
            .moveToTColumn(2)
            .addTCell(New Paragraph("<b>Decentralized<br>" +
                                    "energy supply<br>" +
                                    "systems based on<br>" +
                                    "renewable energy<br>" +
                                    "sources</b>"))
            .addTCell(New Paragraph("<b>Cogeneration</b>"))
            .addTCell(New Paragraph("<b>System of the<br>" +
                                    "thermal energy<br>" +
                                    "supply</b>"))
            .addTCell(New Paragraph("<b>Heat pump</b>"))

            ' Inner lines are thin (0.3) and the outline is heavy (1.3). Line index 0 is the top
            ' edge and the left edge. Vertical index 5 is the right edge after five columns, and
            ' horizontal index 2 is the line under the second header row.
            .addTGrid("TYPE_INNER", 0.3)
            .addTGrid("TYPE_HORIZONTAL", 1.3, 0)
            .addTGrid("TYPE_HORIZONTAL", 0.3, 2)
            .addTGrid("TYPE_HORIZONTAL", 1.3, 2, New List(Of Integer) From {1})
            .addTGrid("TYPE_VERTICAL", 1.3, 0)
            .addTGrid("TYPE_VERTICAL", 1.3, 5)

        End With

        __Table.addTHeader(tHeader)

        Dim tBody As TBody = New TBody

        With tBody

            ' These widths must match the header's five columns, or the values will drift out from
            ' under the system headings.
            .addTColumn(123)
            .addTColumn(102)
            .addTColumn(98)
            .addTColumn(82)
            .addTColumn(76)

            ' Rows 1 to 3 of D follow the order of the system columns in the header: renewables,
            ' cogeneration, thermal energy supply, heat pump.
            .addTRow(New TextSize(10), New AlignHorizontal("center"))
            .addTCell(New Paragraph("Technical suitability", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            ' Each value is read as D.Value(record, column) and turned into text with CStr. For
            ' example, the value at record 1, column 3 goes under System of the thermal energy
            ' supply.
            .addTCell(New TextBox(CStr(D.Value(1, 1))))
            .addTCell(New TextBox(CStr(D.Value(1, 2))))
            .addTCell(New TextBox(CStr(D.Value(1, 3))))
            .addTCell(New TextBox(CStr(D.Value(1, 4))))
            .addTRow(New TextSize(10), New AlignHorizontal("center"))
            .addTCell(New Paragraph("Economical suitability", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            .addTCell(New TextBox(CStr(D.Value(2, 1))))
            .addTCell(New TextBox(CStr(D.Value(2, 2))))
            .addTCell(New TextBox(CStr(D.Value(2, 3))))
            .addTCell(New TextBox(CStr(D.Value(2, 4))))
            .addTRow(New TextSize(10), New AlignHorizontal("center"))
            .addTCell(New Paragraph("Ecological suitability", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            .addTCell(New TextBox(CStr(D.Value(3, 1))))
            .addTCell(New TextBox(CStr(D.Value(3, 2))))
            .addTCell(New TextBox(CStr(D.Value(3, 3))))
            .addTCell(New TextBox(CStr(D.Value(3, 4))))

            ' Top alignment keeps the label level with the first line of the multiline text beside
            ' it.
            .addTRow(New TextSize(10), New AlignHorizontal("left"), New AlignVertical("top"))
            ' This row uses left alignment instead of the centered style of the three rows above,
            ' because its value is free text in a multiline box.
            .addTCell(New Paragraph("<b>" + _
                                    "Recommendations<br>" + _
                                    "for implementation<br>" + _
                                    "and justification " + _
                                    "</b>"), New ColorBack("#F0F0F0"))
            ' Spans all four system columns.
            .addTCell(New TextBoxMultiline(CStr(D.Value(4, 1)), 370), New MergeColumns(4))

            ' From here on, each record takes one single-line box across columns 2 to 5. The date
            ' is shown as whatever text CStr gives, with no date formatting.
            .addTRow(New TextSize(10), New AlignHorizontal("left"))
            .addTCell(New Paragraph("<b>" + _
                                    "Date of analysis<br>" + _
                                    "completion" + _
                                    "</b>"), New ColorBack("#F0F0F0"))
            .addTCell(New TextBox(CStr(D.Value(5, 1))), New MergeColumns(4))

            .addTRow(New TextSize(10), New AlignHorizontal("left"))
            .addTCell(New Paragraph("<b>" + _
                                    "Author of analysis" + _
                                    "</b>"), New ColorBack("#F0F0F0"))
            .addTCell(New TextBox(CStr(D.Value(6, 1))), New MergeColumns(4))

            ' The body has six rows, so horizontal index 6 is its bottom line. The second body
            ' starts right below it. The top line (index 0) is thin, with a heavy line drawn again
            ' at index 0 for the listed column.
            .addTGrid("TYPE_INNER", 0.3)
            .addTGrid("TYPE_HORIZONTAL", 0.3, 0)
            .addTGrid("TYPE_HORIZONTAL", 1.3, 0, New List(Of Integer) From {1})
            .addTGrid("TYPE_HORIZONTAL", 0.3, 6)
            .addTGrid("TYPE_VERTICAL", 1.3, 0)
            ' The heavy line after column 1 separates the row labels from the values.
            .addTGrid("TYPE_VERTICAL", 1.3, 1)
            .addTGrid("TYPE_VERTICAL", 1.3, 5)

        End With

        ' The first body goes in after the header. Bodies keep the order in which they are added.
        __Table.addTBody(tBody)

        ' This second body has its own three columns, but they total the same 481 as the five
        ' above (123+217+141 = 123+102+98+82+76). The first column stays 123, so the label column
        ' lines up.
        tBody = New TBody

        With tBody

            .addTColumn(123)
            ' 217 + 141 = 358, which is the combined width of the four system columns above. The
            ' value column therefore ends exactly at the table's right edge.
            .addTColumn(217)
            .addTColumn(141)

            ' Rows for records 7 and 8 center their values, and rows for records 9 and 10 align
            ' them left. Each label cell sets its own left alignment anyway.
            .addTRow(New TextSize(10), New AlignHorizontal("center"))

            ' This label spans the four assessment rows, so each following row starts at column 2.
            .addTCell(New Paragraph("<b>Energy assessment</b>", New AlignHorizontal("left")), New MergeRows(4), New ColorBack("#F0F0F0"))
            .addTCell(New Paragraph("Obligation of the energy assessment preparation", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            .addTCell(New TextBox(CStr(D.Value(7, 1))))
            .addTRow(New TextSize(10), New AlignHorizontal("center"))
            .moveToTColumn(2)
            .addTCell(New Paragraph("Energy assessment is a part of the analysis", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            .addTCell(New TextBox(CStr(D.Value(8, 1))))
            .addTRow(New TextSize(10), New AlignHorizontal("left"))
            .moveToTColumn(2)
            .addTCell(New Paragraph("Date of the energy assessment preparation"), New ColorBack("#F0F0F0"))
            .addTCell(New TextBox(CStr(D.Value(9, 1))))
            .addTRow(New TextSize(10), New AlignHorizontal("left"))
            .moveToTColumn(2)
            .addTCell(New Paragraph("Author of energy assessment"), New ColorBack("#F0F0F0"))
            .addTCell(New TextBox(CStr(D.Value(10, 1))))

            ' This body has four rows, so horizontal index 4 is the bottom edge of the whole
            ' table. Vertical index 2 separates the labels from the value column, and index 3 is
            ' the right edge.
            .addTGrid("TYPE_INNER", 0.3)
            .addTGrid("TYPE_HORIZONTAL", 0.3, 0)
            .addTGrid("TYPE_HORIZONTAL", 1.3, 0, New List(Of Integer) From {1, 3})
            .addTGrid("TYPE_HORIZONTAL", 1.3, 4)
            .addTGrid("TYPE_VERTICAL", 1.3, 0)
            .addTGrid("TYPE_VERTICAL", 1.3, 2)
            .addTGrid("TYPE_VERTICAL", 1.3, 3)

        End With

        ' The second body is added last, after the first, so it appears below the suitability
        ' rows.
        __Table.addTBody(tBody)
    End Sub

End Class
End Namespace
