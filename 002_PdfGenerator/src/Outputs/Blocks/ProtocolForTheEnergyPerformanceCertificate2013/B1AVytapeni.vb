' Builds the heating section of the protocol: a heading, two footnotes and a table with a
' three-row header (titles, the η_H,gen/COP split, and units) plus one body row per heating
' record. init resets the paragraphs and then builds the table, whose header and bodies all
' declare the same nine widths. A record whose first field equals the reference-building marker
' becomes its own small body, which is handed to the table at once. All other records go into a
' main body that is added only after the loop.
Imports PdfGenerator.Outputs
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
    Public Class B1AVytapeni : Inherits Block
        Public Overrides Sub init(ByVal D As Dataa.Data)
            ' Clearing first stops a repeated init call from stacking the heading and notes twice.
            Paragraphs.Clear()
            addParagraphs(D)
            addTable(D)
        End Sub
        Private Sub addParagraphs(ByVal D As Dataa.Data)
            Paragraphs.Add(New Paragraph("<b>b.1.a) heating</b>", New TextSize(12), New AlignHorizontal("left")))
            Paragraphs.Add(New Paragraph("<u>Note:</u>", New TextSize(10), New AlignHorizontal("left")))
            ' The shaded x placeholders in the reference-building row carry the superscript 1)
            ' defined here. The heat-source efficiency header carries 2).
            Paragraphs.Add(New Paragraph("<sup>1)</sup><b> x</b> symbol means that there is no required reference value<br><sup>2)</sup> it is not filled-in in the case of thermal energy supply system", New TextSize(10), New AlignHorizontal("left")))
        End Sub
        Private Sub addTable(ByVal D As Dataa.Data)
            Dim T As THeader
            __Table = New Table
            Table.rowsMin = 3


            '=======================================================
            '# TABLE - HEADER
            '=======================================================
            T = New THeader
            ' These widths total 481 pt (93+63+61+53+45+31+31+52+52). They are repeated for the
            ' main body TB and for each reference body B, so all three lists must change together.
            T.addTColumn(93)  'division of table into columns (width of columns in pt)
            T.addTColumn(63)
            T.addTColumn(61)
            T.addTColumn(53)
            T.addTColumn(45)
            T.addTColumn(31)
            T.addTColumn(31)
            T.addTColumn(52)
            T.addTColumn(52)

            '-------------------------------------------------------
            ' ROW with header text
            '-------------------------------------------------------
            T.addTRow(New TextSize(10), New AlignHorizontal("center"), New AlignVertical("top"), New ColorBack("#F0F0F0"), 70)
            ' Eight cells fill nine columns. The zone cell spans all three header rows, six cells
            ' span the title and sub-header rows, and the heat-source efficiency cell spans two
            ' columns, giving 1 + 6 + 2 = 9.
            T.addTCell(New Paragraph("<b>Assessed<br>building/zone</b>"), New AlignVertical("middle"), New MergeRows(3))
            T.addTCell(New Paragraph("<b>Source type</b>"), New MergeRows(2))
            T.addTCell(New Paragraph("<b>Energy<br>carriers</b>"), New MergeRows(2))
            T.addTCell(New Paragraph("<b>Coverage<br>of partial<br>energy<br>needs for<br>heating</b>"), New MergeRows(2))
            T.addTCell(New Paragraph("<b>Energy<br>output</b>"), New MergeRows(2))
            T.addTCell(New Paragraph("<b>Efficiency<br> of heat<br>source<sup>2)</sup></b>"), New MergeColumns(2))
            T.addTCell(New Paragraph("<b>Efficien-<br>cy of<br>energy<br>distri-<br>bution<br>η<sub>H,dis</sub></b>"), New MergeRows(2))
            T.addTCell(New Paragraph("<b>Efficien-<br>cy of<br>energy<br>emission<br>η<sub>H,em</sub></b>"), New MergeRows(2))

            '-------------------------------------------------------
            ' ROW with header text splitted into vertical column cells
            '-------------------------------------------------------
            T.addTRow(New TextSize(9), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
            ' In this row only columns 6 and 7 are free, because every other column is covered by
            ' a cell spanning down from the first row.
            T.moveToTColumn(6)
            T.addTCell(New Paragraph("<b>η<sub>H,gen</sub></b>"))
            T.addTCell(New Paragraph("<b>COP</b>"))

            '-------------------------------------------------------
            ' ROW with units
            '-------------------------------------------------------
            T.addTRow(New TextSize(10), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
            ' Column 1 is still covered by the three-row zone cell. The eight unit labels
            ' therefore start at column 2 and fill columns 2 to 9 in order.
            T.moveToTColumn(2)
            T.addTCell(New Paragraph("[-]"))
            T.addTCell(New Paragraph("[-]"))
            T.addTCell(New Paragraph("[%]"))
            T.addTCell(New Paragraph("[kW]"))
            T.addTCell(New Paragraph("[%]"))
            T.addTCell(New Paragraph("[-]"))
            T.addTCell(New Paragraph("[%]"))
            T.addTCell(New Paragraph("[%]"))


            '----------------------
            'end of last ROW and also complete header
            '----------------------

            '-------------------------------------------------------
            ' BORDER of TABLE
            '-------------------------------------------------------
            T.addTGrid("TYPE_INNER", 0.3)
            T.addTGrid("TYPE_HORIZONTAL", 0.3, 1, True)
            ' The same TYPE_VERTICAL call with argument 6 is repeated for the reference body and
            ' the main body. Keep the three calls identical so all parts of the table are drawn
            ' alike.
            T.addTGrid("TYPE_VERTICAL", 0.3, 6, True)
            T.addTGrid("TYPE_OUTER", 1.3)
            Table.addTHeader(T)

            '=======================================================
            '# TABLE - BODY
            '=======================================================
            Dim TB As TBody
            TB = New TBody
            With TB
                .addTColumn(93)  'division of table into columns (width of columns in pt)
                .addTColumn(63)
                .addTColumn(61)
                .addTColumn(53)
                .addTColumn(45)
                .addTColumn(31)
                .addTColumn(31)
                .addTColumn(52)
                .addTColumn(52)

                '-------------------------------------------------------
                ' ROW with reference building
                '-------------------------------------------------------
                For i As Integer = 1 To D.Count
                    ' This is an exact string match on the first field, including the leading @@.
                    ' Any other spelling falls through to the ordinary row path.
                    If D.Value(i, 1) = "@@Referenční budova" Then
                        'added in a new nested TABLE
                        '(because mergned rows cell was greater than page height and ceased to appear at all.)
                        Dim B As New TBody
                        B.addTColumn(93)  'division of table into columns (width of columns in pt)
                        B.addTColumn(63)
                        B.addTColumn(61)
                        B.addTColumn(53)
                        B.addTColumn(45)
                        B.addTColumn(31)
                        B.addTColumn(31)
                        B.addTColumn(52)
                        B.addTColumn(52)
                        B.addTRow(New TextSize(10), New AlignHorizontal("center"))
                        B.addTCell(New Paragraph("Reference building", New AlignHorizontal("left")))
                        ' Fields 2 to 5 of the reference record are ignored and replaced by shaded
                        ' x cells. Only fields 6 to 9 are printed, in size 9 text.
                        B.addTCell(New Paragraph("<b>x</b><sup>1)</sup>"), New ColorBack("#F9F9F9"))
                        B.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
                        B.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
                        B.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
                        B.addTCell(New Paragraph(D.Value(i, 6), New TextSize(9)))
                        B.addTCell(New Paragraph(D.Value(i, 7), New TextSize(9)))
                        B.addTCell(New Paragraph(D.Value(i, 8), New TextSize(9)))
                        B.addTCell(New Paragraph(D.Value(i, 9), New TextSize(9)))
                        B.addTGrid("TYPE_INNER", 0.3)
                        B.addTGrid("TYPE_VERTICAL", 0.3, 6, True)
                        B.addTGrid("TYPE_OUTER", 1.3)
                        ' B is passed to the table inside the loop, while TB is passed only after
                        ' it. B is therefore handed over before TB, whatever position the record
                        ' holds in D.
                        Table.addTBody(B)

                        ' A single label row spanning all nine columns is then placed in the main
                        ' body. It appears once for each reference record, and never if the marker
                        ' is absent.
                        .addTRow(New TextSize(10), New AlignHorizontal("left"))
                        .addTCell(New Paragraph("Assessed building/zone:"), New TextPadding(3), New MergeColumns(9))
                    Else
                        '-------------------------------------------------------
                        ' ROW
                        '-------------------------------------------------------
                        .addTRow(New TextSize(9), New AlignHorizontal("center"))
                        .addTCell(New Paragraph(D.Value(i, 1), New AlignHorizontal("left")))
                        ' Field 2 goes into a multiline text box and fields 4 and 5 into single
                        ' text boxes. The other fields are plain paragraphs, in the same column
                        ' order as the header.
                        .addTCell(New TextBoxMultiline(D.Value(i, 2), 40))
                        .addTCell(New Paragraph(D.Value(i, 3)))
                        .addTCell(New TextBox(D.Value(i, 4)))
                        .addTCell(New TextBox(D.Value(i, 5)))
                        .addTCell(New Paragraph(D.Value(i, 6)))
                        .addTCell(New Paragraph(D.Value(i, 7)))
                        .addTCell(New Paragraph(D.Value(i, 8)))
                        .addTCell(New Paragraph(D.Value(i, 9)))
                    End If
                Next

                '-----------------------
                'end of last ROW
                '-----------------------

                '-------------------------------------------------------
                ' BORDER of TABLE
                '-------------------------------------------------------
                .addTGrid("TYPE_INNER", 0.3)
                .addTGrid("TYPE_VERTICAL", 0.3, 6, True)
                .addTGrid("TYPE_OUTER", 1.3)
            End With


            Table.addTBody(TB)

        End Sub

    End Class
End Namespace
