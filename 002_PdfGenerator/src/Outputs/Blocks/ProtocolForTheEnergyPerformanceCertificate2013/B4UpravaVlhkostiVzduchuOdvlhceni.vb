' Builds a table of dehumidification systems for each assessed building or zone: a two-row header,
' an optional reference-building section, then a body of data rows. init empties the inherited
' paragraph list and rebuilds the table from scratch. addTable reads D by 1-based row index and
' column number. A row holding the marker in column 1 goes into its own body; every other row goes
' into the main body in input order.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Properties


Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
Public Class B4UpravaVlhkostiVzduchuOdvlhceni
    Inherits Block


    ''' <summary>
    ''' Clearing first stops repeated init calls from piling up content, and no paragraph is added
    ''' back, so this block is the table alone.
    ''' </summary>
    Public Overrides Sub init(ByVal D As Data)
        __Paragraphs.Clear()

        addTable(D)
    End Sub


    Private Sub addTable(ByVal D As Data)
        __Table = New Table()
        __Table.RowsMin = 3

        ' The eight widths sum to 481 and are repeated in every section, so header and body
        ' columns line up.
        Dim TH As THeader = New THeader
        TH.addTColumn(92)
        TH.addTColumn(68)
        TH.addTColumn(68)
        TH.addTColumn(49)
        TH.addTColumn(49)
        TH.addTColumn(53)
        TH.addTColumn(49)
        TH.addTColumn(53)

        ' The first cell spans both header rows, so the second row starts at column 2 and its
        ' seven unit cells fill columns 2 to 8.
        TH.addTRow(New TextSize(10), New AlignHorizontal("center"), New AlignVertical("top"), New ColorBack("#F0F0F0"))
        TH.addTCell(New Paragraph("<b>Assessed<br>building/zone</b>"), New AlignVertical("middle"), New MergeRows(2))
        TH.addTCell(New Paragraph("<b>Type of<br>dehumidi-<br>fication<br>system </b>"))
        TH.addTCell(New Paragraph("<b>Energy<br>carriers</b>"))
        TH.addTCell(New Paragraph("<b>Nominal<br>electri-<br>city<br>input</b>"))
        TH.addTCell(New Paragraph("<b>Nominal<br>energy<br>output</b>"))
        TH.addTCell(New Paragraph("<b>Coverage<br>of partial<br>energy<br>needs<br>for air<br>dehumi-<br>dification</b>"))
        TH.addTCell(New Paragraph("<b>Cooling<br>output</b>"))
        TH.addTCell(New Paragraph("<b>Effici-<br>ency of<br>air dehu-<br>midifi-<br>cation<br>η<sub>RH-,gen</sub></b>"))

        TH.addTRow(New TextSize(10), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
        TH.moveToTColumn(2)
        TH.addTCell(New Paragraph("[-]"))
        TH.addTCell(New Paragraph("[-]"))
        TH.addTCell(New Paragraph("[kW]"))
        TH.addTCell(New Paragraph("[kW]"))
        TH.addTCell(New Paragraph("[%]"))
        TH.addTCell(New Paragraph("[kW]"))
        TH.addTCell(New Paragraph("[%]"))

        TH.addTGrid("TYPE_INNER", 0.3)
        TH.addTGrid("TYPE_OUTER", 1.3)

        __Table.addTHeader(TH)


        Dim T As New TBody
        With T
            .addTColumn(92)
            .addTColumn(68)
            .addTColumn(68)
            .addTColumn(49)
            .addTColumn(49)
            .addTColumn(53)
            .addTColumn(49)
            .addTColumn(53)

            ' With a D.Count of 0 the loop does not run, so the main body stays empty and no
            ' reference section is added.
            For i As Integer = 1 To D.Count
                ' A marker row is not printed as data: only its column 8 value is used, and it
                ' goes into a separate body.
                If D.Value(i, 1) = "@@Referenční budova" Then

                    Dim TB As New TBody
                    TB.addTColumn(92)
                    TB.addTColumn(68)
                    TB.addTColumn(68)
                    TB.addTColumn(49)
                    TB.addTColumn(49)
                    TB.addTColumn(53)
                    TB.addTColumn(49)
                    TB.addTColumn(53)
                    TB.addTRow(New TextSize(10), New AlignHorizontal("center"))
                    TB.addTCell(New Paragraph("Reference building", New AlignHorizontal("left")))
                    ' Columns 2 to 7 get shaded placeholders instead of data for the reference
                    ' row.
                    TB.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
                    TB.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
                    TB.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
                    TB.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
                    TB.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
                    TB.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
                    TB.addTCell(New Paragraph(D.Value(i, 8), New TextSize(9)))

                    TB.addTGrid("TYPE_INNER", 0.3)
                    TB.addTGrid("TYPE_OUTER", 1.3)

                    ' This body is added at once, while T is added only after the loop. The
                    ' reference section therefore sits above all data rows, wherever the marker
                    ' appears in D.
                    __Table.addTBody(TB)

                    ' The label row spans all eight columns and lands in T at the marker's
                    ' position. Rows before the marker appear above it and rows after it below.
                    .addTRow(New TextSize(10), New AlignHorizontal("left"))
                    .addTCell(New Paragraph("Assessed building/zone:"), New TextPadding(3), New MergeColumns(8))
                Else

                    ' Data columns 1 to 8 map one-to-one to table columns. Column 2 is a multiline
                    ' text box with argument 40, and columns 4 to 7 are text boxes.
                    .addTRow(New TextSize(9), New AlignHorizontal("center"))
                    .addTCell(New Paragraph(D.Value(i, 1), New AlignHorizontal("left")))
                    .addTCell(New TextBoxMultiline(D.Value(i, 2), 40))
                    .addTCell(New Paragraph(D.Value(i, 3)))
                    .addTCell(New TextBox(D.Value(i, 4)))
                    .addTCell(New TextBox(D.Value(i, 5)))
                    .addTCell(New TextBox(D.Value(i, 6)))
                    .addTCell(New TextBox(D.Value(i, 7)))
                    .addTCell(New Paragraph(D.Value(i, 8)))
                End If
            Next

            .addTGrid("TYPE_INNER", 0.3)
            .addTGrid("TYPE_OUTER", 1.3)
        End With
        __Table.addTBody(T)
    End Sub
End Class
End Namespace
