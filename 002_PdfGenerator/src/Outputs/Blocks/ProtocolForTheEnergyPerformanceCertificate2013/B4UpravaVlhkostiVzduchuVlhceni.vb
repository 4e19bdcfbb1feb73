' Builds the air-humidity-adjustment section for humidification systems: a bold heading paragraph
' followed by a seven-column table. init clears the paragraphs and then calls addParagraphs before
' addTable, so the heading is the only paragraph. The table has the same layout as the
' dehumidification block, with one column fewer: the cooling output column is dropped. Rows of D
' are read by 1-based index, and a marker row in column 1 becomes a separate reference-building
' body.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Properties


Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
Public Class B4UpravaVlhkostiVzduchuVlhceni
    Inherits Block


    ''' <summary>
    ''' Clearing here keeps a repeated init from duplicating the heading.
    ''' </summary>
    Public Overrides Sub init(ByVal D As Data)
        __Paragraphs.Clear()

        addParagraphs(D)
        addTable(D)
    End Sub


    Private Sub addParagraphs(ByVal D As Data)
        __Paragraphs.Add(New Paragraph("<b>b.4) air humidity adjustment</b>", New TextSize(12), New AlignHorizontal("left")))
    End Sub

    Private Sub addTable(ByVal D As Data)
        __Table = New Table()
        __Table.RowsMin = 3

        Dim TH As THeader = New THeader
        ' The seven widths sum to 481, the same total as the eight-column dehumidification table.
        ' The same widths are repeated in the header and in both bodies.
        TH.addTColumn(93)
        TH.addTColumn(70)
        TH.addTColumn(70)
        TH.addTColumn(64)
        TH.addTColumn(57)
        TH.addTColumn(57)
        TH.addTColumn(70)

        ' The first cell merges two header rows, so moveToTColumn(2) lets the six unit cells cover
        ' columns 2 to 7.
        TH.addTRow(New TextSize(10), New AlignHorizontal("center"), New AlignVertical("top"), New ColorBack("#F0F0F0"))
        TH.addTCell(New Paragraph("<b>Assessed<br>building/zone</b>"), New AlignVertical("middle"), New MergeRows(2))
        TH.addTCell(New Paragraph("<b>Type of<br>humidifi-<br>cation<br>system</b>"))
        TH.addTCell(New Paragraph("<b>Energy<br>carriers</b>"))
        TH.addTCell(New Paragraph("<b>Nominal<br>electricity<br>input</b>"))
        TH.addTCell(New Paragraph("<b>Nominal<br>energy<br>output</b>"))
        TH.addTCell(New Paragraph("<b>Coverage<br>of partial<br>energy<br>needs<br>for air<br>humidi-<br>fication</b>"))
        TH.addTCell(New Paragraph("<b>Efficiency<br>of air<br>humidifi-<br>cation<br>η<sub>RH+,gen</sub></b>"))

        TH.addTRow(New TextSize(10), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
        TH.moveToTColumn(2)
        TH.addTCell(New Paragraph("[-]"))
        TH.addTCell(New Paragraph("[-]"))
        TH.addTCell(New Paragraph("[kW]"))
        TH.addTCell(New Paragraph("[kW]"))
        TH.addTCell(New Paragraph("[%]"))
        TH.addTCell(New Paragraph("[%]"))

        TH.addTGrid("TYPE_INNER", 0.3)
        TH.addTGrid("TYPE_OUTER", 1.3)

        __Table.addTHeader(TH)


        Dim T As New TBody
        With T
            .addTColumn(93)
            .addTColumn(70)
            .addTColumn(70)
            .addTColumn(64)
            .addTColumn(57)
            .addTColumn(57)
            .addTColumn(70)

            ' Rows run from 1 to D.Count; an empty D leaves only the header and an empty body.
            For i As Integer = 1 To D.Count
                ' The marker row is not printed itself. Only its column 7 value, the efficiency,
                ' is shown.
                If D.Value(i, 1) = "@@Referenční budova" Then

                    Dim TB As New TBody
                    TB.addTColumn(93)
                    TB.addTColumn(70)
                    TB.addTColumn(70)
                    TB.addTColumn(64)
                    TB.addTColumn(57)
                    TB.addTColumn(57)
                    TB.addTColumn(70)
                    TB.addTRow(New TextSize(10), New AlignHorizontal("center"))
                    TB.addTCell(New Paragraph("Reference building", New AlignHorizontal("left")))
                    ' Columns 2 to 6 get shaded placeholders in the reference row.
                    TB.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
                    TB.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
                    TB.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
                    TB.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
                    TB.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
                    TB.addTCell(New Paragraph(D.Value(i, 7), New TextSize(9)))

                    TB.addTGrid("TYPE_INNER", 0.3)
                    TB.addTGrid("TYPE_OUTER", 1.3)

                    ' TB is added inside the loop and T only after it, so the reference section
                    ' always comes before the data rows. Each marker occurrence adds another
                    ' section and another label row.
                    __Table.addTBody(TB)

                    .addTRow(New TextSize(10), New AlignHorizontal("left"))
                    ' MergeColumns(7) must match the column count so the label spans the full
                    ' width.
                    .addTCell(New Paragraph("Assessed building/zone:"), New TextPadding(3), New MergeColumns(7))
                Else

                    ' Data columns 1 to 7 map directly to table columns. Column 2 is a multiline
                    ' text box, and columns 4 to 6 are text boxes.
                    .addTRow(New TextSize(9), New AlignHorizontal("center"))
                    .addTCell(New Paragraph(D.Value(i, 1), New AlignHorizontal("left")))
                    .addTCell(New TextBoxMultiline(D.Value(i, 2), 40))
                    .addTCell(New Paragraph(D.Value(i, 3)))
                    .addTCell(New TextBox(D.Value(i, 4)))
                    .addTCell(New TextBox(D.Value(i, 5)))
                    .addTCell(New TextBox(D.Value(i, 6)))
                    .addTCell(New Paragraph(D.Value(i, 7)))
                End If
            Next

            .addTGrid("TYPE_INNER", 0.3)
            .addTGrid("TYPE_OUTER", 1.3)
        End With
        ' Added last, after the header and any reference section.
        __Table.addTBody(T)
    End Sub
End Class
End Namespace
