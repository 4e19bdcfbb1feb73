' Builds the building-envelope block of the report: a heading table with a bold title and an
' italic note, followed by a six-column data table. The first two columns hold a fixed label and
' its unit, and both are merged down over every data row. Each record in D fills the remaining
' four columns. Values are read by D.Value(row, column), with both indexes starting at 1.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

    Public Class I_PrehledPlneniPozadavku_3c_ObalkaBudovy
        Inherits Block

        ''' <summary>
        ''' The heading is built before the table, and both are recreated as new Table objects, so a
        ''' repeated init replaces the earlier output.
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
            THeadera.addTCell(New PdfGenerator.Contents.Paragraph("<b>OBÁLKA BUDOVY</b>"), New PdfGenerator.Properties.TextPadding(3, 3, 3, 3))
            ' The title frame is 1.3 wide. The note body below uses 0.3 outer lines plus a 1.3
            ' horizontal line.
            THeadera.addTGrid("TYPE_OUTER", 1.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
            __Heading.addTHeader(THeadera)
            Dim TBodyb As New TBody
            TBodyb.addTColumn(520)
            TBodyb.addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("left"), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
            TBodyb.addTCell(New PdfGenerator.Contents.Paragraph("<i>Hodnocení splnění požadavku je vyžadováno u nové budovy a u změny dokončené budovy při plnění požadavku na energetickou náročnost budovy podle § 6 odst. 2 písm. a) a písm.b)</i>"))
            TBodyb.addTGrid("TYPE_OUTER", 0.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
            TBodyb.addTGrid("TYPE_HORIZONTAL", 1.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"), 0)
            __Heading.addTBody(TBodyb)
        End Sub
        Private Sub addTable(ByVal D As Data)
            __Table = New Table
            Dim TBodya As New TBody
            With TBodya
                ' The widths 78+52+234+52+52+52 total 520, matching the single heading column.
                .addTColumn(78)
                .addTColumn(52)
                .addTColumn(234)
                .addTColumn(52)
                .addTColumn(52)
                .addTColumn(52)
                ' For example, with D.Count = 3, row 1 adds the two merged cells spanning three
                ' rows plus four data cells. Rows 2 and 3 each start at column 3, so every row
                ' ends after six columns. When D.Count is 0 no rows or labels appear at all.
                For i As Integer = 1 To D.Count
                    .addTRow(New PdfGenerator.Properties.TextSize(8), New PdfGenerator.Properties.AlignHorizontal("center"))
                    Select Case i
                        Case 1
                            ' MergeRows receives D.Count, so the merged span always equals the
                            ' number of rows the loop creates.
                            .addTCell(New PdfGenerator.Contents.Paragraph("<b>Průměrný součinitel prostupu tepla budovy</b>", New PdfGenerator.Properties.AlignHorizontal("left")), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(D.Count), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
                            .addTCell(New PdfGenerator.Contents.Paragraph("W/m<sup>2</sup>.K"), New PdfGenerator.Properties.AlignVertical("middle"), New PdfGenerator.Properties.MergeRows(D.Count), New PdfGenerator.Properties.ColorBack("#F0F0F0"))
                        Case Else
                            ' Columns 1 and 2 are already covered by the cells merged down from
                            ' row 1. The four data cells that follow are added from column 3
                            ' onward.
                            .moveToTColumn(3)
                    End Select
                    ' This is the record's first value, left aligned. Values 2 and 3 follow
                    ' centred by the row default.
                    .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 1), New PdfGenerator.Properties.AlignHorizontal("left")), New PdfGenerator.Properties.AlignVertical("middle"))
                    .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 2)), New PdfGenerator.Properties.AlignVertical("middle"))
                    .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(i, 3)), New PdfGenerator.Properties.AlignVertical("middle"))
                    ' The fourth value is printed bold, and the fifth is used only as its text
                    ' colour. Each record therefore needs at least five values.
                    .addTCell(New PdfGenerator.Contents.Paragraph("<b>" + D.Value(i, 4) + "</b>", New PdfGenerator.Properties.ColorFore(D.Value(i, 5))))
                Next
                .addTGrid("TYPE_INNER", 0.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
                .addTGrid("TYPE_OUTER", 0.3, New PdfGenerator.Properties.ColorGrid("#5B5C5C"))
            End With
            __Table.addTBody(TBodya)
        End Sub

    End Class

End Namespace
