' Renders the total delivered energy block: a heading table with a bold title and an italic note,
' then a six-column table of results. The label and its unit, kWh/m² per year, occupy the first
' two columns and are merged vertically across all records. Each record in D supplies four cells
' in the columns to their right. D.Count decides the number of rows, and D.Value(row, column) is
' indexed from 1.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

    Public Class I_PrehledPlneniPozadavku_3d_CelkovaDodanaEnergie
        Inherits Block

        ''' <summary>
        ''' The heading must be built before the table. New Table objects are assigned to __Heading
        ''' and __Table, so calling init again replaces rather than appends.
        ''' </summary>
        Public Overrides Sub init(ByVal D As Data)
            __Paragraphs.Clear()
            Call addHeading()
            Call addTable(D)
        End Sub
        Private Sub addHeading()
            __Heading = New Table
            Dim THeadera As New THeader()
            THeadera.addTColumn(520)
            THeadera.addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("left"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
            THeadera.addTCell(New PdfGenerator.Contents.Paragraph("<b>CELKOVÁ DODANÁ ENERGIE</b>"), New PdfGenerator.Properties.TextPadding(3, 3, 3, 3))
            ' The title frame is drawn at 1.3 width, and the note row below uses 0.3 outer lines
            ' with a 1.3 horizontal rule.
            THeadera.addTGrid("TYPE_OUTER", 1.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
            __Heading.addTHeader(THeadera)
            Dim TBodyb As New TBody
            TBodyb.addTColumn(520)
            TBodyb.addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("left"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
            TBodyb.addTCell(New PdfGenerator.Contents.Paragraph("<i>Hodnocení splnění požadavku je vyžadováno u nové budovy a u změny dokončené budovy při plnění požadavku na energetickou náročnost budovy podle § 6 odst. 2 písm.b)</i>"))
            TBodyb.addTGrid("TYPE_OUTER", 0.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
            TBodyb.addTGrid("TYPE_HORIZONTAL", 1.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"), 0)
            __Heading.addTBody(TBodyb)
        End Sub
        Private Sub addTable(ByVal D As Data)
            __Table = New Table
            Dim TBodya As New TBody
            With TBodya
                ' The six widths sum to 520, the same width as the heading, so both tables share
                ' their outer edges.
                .addTColumn(78)
                .addTColumn(52)
                .addTColumn(234)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                ' For example, with D.Count = 2, row 1 places the merged label and unit, each
                ' spanning two rows, plus four data cells. Row 2 moves straight to column 3. With
                ' D.Count = 0 the body has no rows and no label.
                For i As Integer = 1 To D.Count
                    .addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("center"))
                    Select Case i
                        Case 1
                            ' The span passed to MergeRows is D.Count, so the label always covers
                            ' exactly the rows created by this loop.
                            .addTCell(New PdfGenerator.Contents.Paragraph("<b>Celková dodaná energie</b>", New PdfGenerator.Properties.AlignHorizontal("left")), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(D.Count), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
                            .addTCell(New PdfGenerator.Contents.Paragraph("kWh/m<sup>2</sup>.rok"), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(D.Count), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
                        Case Else
                            ' For rows after the first, columns 1 and 2 are taken by the merged
                            ' cells. The next cell is added at column 3.
                            .moveToTColumn(3)
                    End Select
                    ' Value 1 is left aligned. Values 2 and 3 use the row's centred default.
                    .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 1), New PdfGenerator.Properties.AlignHorizontal("left")), New PdfGenerator.Properties.AlignVertical("middle"))
                    .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 2)), New PdfGenerator.Properties.AlignVertical("middle"))
                    .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 3)), New PdfGenerator.Properties.AlignVertical("middle"))
                    ' Value 4 is shown in bold in the colour given by value 5, which is never
                    ' printed itself.
                    .addTCell(New PdfGenerator.Contents.Paragraph("<b>" + D.Value(i, 4) + "</b>", New PdfGenerator.Properties.ColorFore(D.Value(i, 5))))
                Next
                ' Borders are set once all rows exist. Inner and outer lines are both 0.3 wide.
                .addTGrid("TYPE_INNER", 0.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
                .addTGrid("TYPE_OUTER", 0.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
            End With
            __Table.addTBody(TBodya)
        End Sub

    End Class

End Namespace
