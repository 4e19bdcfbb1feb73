' Builds the per-zone table that lists temperature, volume, reference transmittance and their
' product, with an optional total footer. init rebuilds the block's __Paragraphs with a heading
' and then builds __Table from the same Data. Rows whose first value is "@@Celkem" are not shown
' in the body. The last such row is remembered and supplies the bold figures in a footer. Header,
' body and footer each declare the same five column widths.
Imports PdfGenerator.Contents
Imports PdfGenerator.Properties
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa

Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
Public Class A2PozadavkyNaPrumernySoucinitelProstupuTeplaZona
    Inherits Block

    ''' <summary>
    ''' Clearing first keeps a repeated init from adding the heading a second time.
    ''' </summary>
    Public Overrides Sub init(D As Data)
        __Paragraphs.Clear()
        addParagraphs(D)
        addTable(D)
    End Sub

    Private Sub addParagraphs(D As Data)
        __Paragraphs.Add(New Paragraph("<b>a.2) requirements for mean thermal transmittance</b>", New TextSize(12), New AlignHorizontal("left")))
    End Sub

    Private Sub addTable(D As Data)
        __Table = New Table()

        Dim tHeader As THeader = New THeader()

        tHeader.addTColumn(176)
        tHeader.addTColumn(71)
        tHeader.addTColumn(78)
        tHeader.addTColumn(78)
        tHeader.addTColumn(78)

        ' The row is top-aligned so the multi-line headings begin at the same height; the zone
        ' cell overrides this with middle alignment and spans both header rows.
        tHeader.addTRow(New TextSize(10), New AlignHorizontal("center"), New AlignVertical("top"), New ColorBack("#F0F0F0"))
        tHeader.addTCell(New Paragraph("<b>Zone</b>"), New AlignVertical("middle"), New MergeRows(2))
        ' Each of the four headings comes to seven lines, with empty breaks used as padding, so
        ' the symbol lines fall on the same baseline across the cells.
        tHeader.addTCell(New Paragraph("<b>Prevailing<br>design<br>internal<br>temperature<br><br><br>ϴ<sub>im,j</sub></b>"))
        tHeader.addTCell(New Paragraph("<b>Zone<br>volume<br><br><br><br><br>V<sub>j</sub></b>"))
        tHeader.addTCell(New Paragraph("<b>Reference<br>value of<br>the mean<br>thermal<br>transmittance<br>of the zone<br>U<sub>em,R,j</sub></b>"))
        tHeader.addTCell(New Paragraph("<b>Product<br><br><br><br><br><br>V<sub>j</sub>·U<sub>em,R,j</sub></b>"))

        tHeader.addTRow(New TextSize(10), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
        ' Skips the first column, which is already occupied by the merged zone cell.
        tHeader.moveToTColumn(2)
        tHeader.addTCell(New Paragraph("[°C]"))
        tHeader.addTCell(New Paragraph("[m<sup>3</sup>]"))
        tHeader.addTCell(New Paragraph("[W/(m<sup>2</sup>.K)]"))
        tHeader.addTCell(New Paragraph("[W.m/K]"))

        tHeader.addTGrid("TYPE_INNER", 0.3)
        tHeader.addTGrid("TYPE_OUTER", 1.3)

        __Table.addTHeader(tHeader)

        ' -1 means that no total row has been seen; any found index is 1 or higher.
        Dim tBodyIndexTotal As Integer = -1

        Dim tBody As TBody = New TBody

        With tBody
            .addTColumn(176)
            .addTColumn(71)
            .addTColumn(78)
            .addTColumn(78)
            .addTColumn(78)

            For index As Integer = 1 To D.Count()

                ' A total row is kept out of the body; if several appear, the last one's index is
                ' kept.
                If D.Value(index, 1) <> "@@Celkem" Then

                    .addTRow(New TextSize(9), New AlignHorizontal("center"))
                    .addTCell(New Paragraph(CStr(D.Value(index, 1)), New AlignHorizontal("left")))
                    .addTCell(New Paragraph(CStr(D.Value(index, 2))))
                    .addTCell(New Paragraph(CStr(D.Value(index, 3))))
                    .addTCell(New Paragraph(CStr(D.Value(index, 4))))
                    .addTCell(New Paragraph(CStr(D.Value(index, 5))))

                Else

                    tBodyIndexTotal = index

                End If

            Next

            .addTGrid("TYPE_INNER", 0.3)
            .addTGrid("TYPE_OUTER", 1.3)
        End With

        __Table.addTBody(tBody)

        ' The footer is built only when the data contained a total row.
        If (tBodyIndexTotal > -1) Then

            Dim tFooter As TFooter = New TFooter

            tFooter.addTColumn(176)
            tFooter.addTColumn(71)
            tFooter.addTColumn(78)
            tFooter.addTColumn(78)
            tFooter.addTColumn(78)

            tFooter.addTRow(New TextSize(9), New AlignHorizontal("center"))
            tFooter.addTCell(New Paragraph("<b>Total</b>", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
            ' Columns two and four have no total, so they show "x" on a lighter shade, while
            ' columns three and five take values 3 and 5 of the total row.
            tFooter.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
            tFooter.addTCell(New Paragraph("<b>" + D.Value(tBodyIndexTotal, 3) + "</b>"))
            tFooter.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
            tFooter.addTCell(New Paragraph("<b>" + D.Value(tBodyIndexTotal, 5) + "</b>"))

            ' The same grid settings as the header and body keep the borders consistent across the
            ' table.
            tFooter.addTGrid("TYPE_INNER", 0.3)
            tFooter.addTGrid("TYPE_OUTER", 1.3)

            __Table.addTFooter(tFooter)

        End If
    End Sub
End Class
End Namespace
