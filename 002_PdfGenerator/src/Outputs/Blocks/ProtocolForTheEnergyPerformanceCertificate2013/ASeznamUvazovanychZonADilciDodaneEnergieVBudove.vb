' Builds a block that lists each building zone with check marks for the delivered-energy
' categories, as a PDF table with a two-row header and one body row per data record. init is the
' entry point: it resets the block's paragraphs, adds two heading paragraphs and then replaces the
' table. The header and the body each declare the same nine column widths. Body rows read
' D.Value(i, 1) to D.Value(i, 9) for i from 1 to D.Count.
Imports PdfGenerator.Outputs
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
    Public Class ASeznamUvazovanychZonADilciDodaneEnergieVBudove : Inherits Block
        Public Overrides Sub init(ByVal D As Dataa.Data)
            ' Clearing first stops a repeated init call from stacking the headings twice.
            Paragraphs.Clear()
            addParagraphs(D)
            addTable(D)
        End Sub
        Private Sub addParagraphs(ByVal D As Dataa.Data)
            Paragraphs.Add(New Paragraph("<b><u>Energy performance of assessed building</u></b>", New TextSize(13), New AlignHorizontal("left")))
            Paragraphs.Add(New Paragraph("<b>a) list of considered zones and partial delivered energies in the building</b>", New TextSize(12), New AlignHorizontal("left")))
        End Sub
        Private Sub addTable(ByVal D As Dataa.Data)
            ' A fresh Table is made on every call, so rows from an earlier init are not carried
            ' over.
            __Table = New Table
            Dim T As THeader

            '=======================================================
            '# TABLE - HEADER
            '=======================================================
            T = New THeader
            ' These nine widths total 481 pt (83+61+60+37+37+54+57+46+46). The body below repeats
            ' them in the same order, so a change here has to be mirrored there.
            T.addTColumn(83)  'division of table into columns (width of columns in pt)
            T.addTColumn(61)
            T.addTColumn(60)
            T.addTColumn(37)
            T.addTColumn(37)
            T.addTColumn(54)
            T.addTColumn(57)
            T.addTColumn(46)
            T.addTColumn(46)

            '-------------------------------------------------------
            ' ROW with header text
            '-------------------------------------------------------
            T.addTRow(New TextSize(10), New AlignHorizontal("center"), New AlignVertical("top"), New ColorBack("#F0F0F0"))

            ' The first header row has seven cells but covers nine columns. Five cells span two
            ' rows, and the ventilation and renewable-energy cells each span two columns, giving 5
            ' × 1 + 2 × 2 = 9.
            T.addTCell(New Paragraph("<b>Assessed<br>building/zone</b>"), New MergeRows(2))
            T.addTCell(New Paragraph("<b>Heating<br>EP<sub>H</sub></b>"), New MergeRows(2))
            T.addTCell(New Paragraph("<b>Cooling<br>EP<sub>C</sub></b>"), New MergeRows(2))
            T.addTCell(New Paragraph("<b>Mechanical<br>ventilation<br>EP<sub>F</sub></b>"), New MergeColumns(2))
            T.addTCell(New Paragraph("<b>Hot<br>water<br>prepa-<br>ration<br>EP<sub>W</sub></b>"), New MergeRows(2))
            T.addTCell(New Paragraph("<b>Lighting<br>EP<sub>L</sub></b>"), New MergeRows(2))
            T.addTCell(New Paragraph("<b>Energy<br>production from<br>renewable<br>energy source<br>or cogeneration </b>"), New MergeColumns(2))


            '-------------------------------------------------------
            ' ROW with header text splitted into vertical column cells
            '-------------------------------------------------------
            T.addTRow(New TextSize(10), New AlignHorizontal("center"), New ColorBack("#F0F0F0"), 70)
            ' Columns 1 to 3, 6 and 7 are already taken by the row-spanning cells above. The
            ' cursor therefore jumps to column 4 for the two ventilation sub-headers and to column
            ' 8 for the two renewable-energy sub-headers.
            T.moveToTColumn(4)
            T.addTCell(New ParagraphVertical("Without humid.<br>adjustment"))
            T.addTCell(New ParagraphVertical("With humidity<br>adjustment"))
            T.moveToTColumn(8)
            T.addTCell(New ParagraphVertical("For the building"))
            T.addTCell(New ParagraphVertical("For the building<br>and external<br>delivery"))

            '-------------------------------------------------------
            ' BORDER of TABLE
            '-------------------------------------------------------
            T.addTGrid("TYPE_INNER", 0.3)
            T.addTGrid("TYPE_OUTER", 1.3)
            Table.addTHeader(T)

            '=======================================================
            '# TABLE - BODY
            '=======================================================
            Dim TB As TBody
            TB = New TBody

            With TB
                .addTColumn(83)  'division of table into columns (width of columns in pt)
                .addTColumn(61)
                .addTColumn(60)
                .addTColumn(37)
                .addTColumn(37)
                .addTColumn(54)
                .addTColumn(57)
                .addTColumn(46)
                .addTColumn(46)

                ' There is one body row per record, with rows and fields indexed from 1. When
                ' D.Count is 0 the loop body never runs, and only the header, column widths and
                ' borders are emitted.
                For i As Integer = 1 To D.Count
                    .addTRow(New TextSize(9), New AlignHorizontal("center"))
                    .addTCell(New Paragraph(D.Value(i, 1), New AlignHorizontal("left")))
                    ' Columns 2 to 9 are drawn as check boxes from the raw field values, one under
                    ' each header column, while column 1 stays as left-aligned text.
                    .addTCell(New CheckBox(D.Value(i, 2)))
                    .addTCell(New CheckBox(D.Value(i, 3)))
                    .addTCell(New CheckBox(D.Value(i, 4)))
                    .addTCell(New CheckBox(D.Value(i, 5)))
                    .addTCell(New CheckBox(D.Value(i, 6)))
                    .addTCell(New CheckBox(D.Value(i, 7)))
                    .addTCell(New CheckBox(D.Value(i, 8)))
                    .addTCell(New CheckBox(D.Value(i, 9)))

                Next

                '-------------------------------------------------------
                ' BORDER of TABLE
                '-------------------------------------------------------
                .addTGrid("TYPE_INNER", 0.3)
                .addTGrid("TYPE_OUTER", 1.3)
            End With

            ' The body uses the same border weights as the header (0.3 inner, 1.3 outer) and is
            ' added after it.
            Table.addTBody(TB)
        End Sub
    End Class
End Namespace
