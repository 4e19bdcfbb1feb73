' Builds a block with a bold centered title, seven right-aligned values read from the data, two
' left-aligned state labels, and a one-row, two-column header table for primary energy and CO2
' emissions. init clears the paragraph list before refilling it, so repeated calls do not pile up
' paragraphs, and it then replaces the table.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
    Public Class MoznaUsporaEnergie04
        Inherits Block

        Public Overrides Sub init(D As Data)
            '_PARAGRAPHS
            __Paragraphs.Clear()
            addParagraphs(D)

            '_TABLE
            addTable(D)
        End Sub

        Private Sub addParagraphs(D As Data)
            __Paragraphs.Add(New Paragraph("<b>Potreba primárnej energie<br>a CO<sub>2</sub> emisie</b>", New TextSize(8), New AlignHorizontal("center")))

            ' Values are read from index 7 down to 1, so right after the title the list holds
            ' D.Value(1, 7) and seven entries later D.Value(1, 1); any code that picks paragraphs
            ' by position depends on this descending order.
            __Paragraphs.Add(New Paragraph(D.Value(1, 7), New TextSize(6), New AlignHorizontal("right")))
            __Paragraphs.Add(New Paragraph(D.Value(1, 6), New TextSize(6), New AlignHorizontal("right")))
            __Paragraphs.Add(New Paragraph(D.Value(1, 5), New TextSize(6), New AlignHorizontal("right")))

            __Paragraphs.Add(New Paragraph(D.Value(1, 4), New TextSize(6), New AlignHorizontal("right")))
            __Paragraphs.Add(New Paragraph(D.Value(1, 3), New TextSize(6), New AlignHorizontal("right")))
            __Paragraphs.Add(New Paragraph(D.Value(1, 2), New TextSize(6), New AlignHorizontal("right")))
            __Paragraphs.Add(New Paragraph(D.Value(1, 1), New TextSize(6), New AlignHorizontal("right")))

            ' These two labels always follow the seven values, at positions 8 and 9 after the
            ' title.
            __Paragraphs.Add(New Paragraph("Aktuálny stav", New TextSize(6), New AlignHorizontal("left")))
            __Paragraphs.Add(New Paragraph("Stav po navrhovaných opatreniach", New TextSize(6), New AlignHorizontal("left")))
        End Sub

        Private Sub addTable(D As Data)
            ' A new Table is created on each call, replacing any table from an earlier init; the
            ' data argument is not read in this method.
            __Table = New Table

            Dim __TBody As New TBody

            With __TBody
                ' Two equal 81-wide columns, each filled by one header cell in the single row
                ' below.
                .addTColumn(81)
                .addTColumn(81)

                .addTRow(New TextSize(6), New AlignHorizontal("center"), New AlignVertical("top"))
                .addTCell(New Paragraph("<b>Primárna energia<br>v kWh/(m<sup>2</sup>.a)</b>"))
                .addTCell(New Paragraph("<b>CO<sub>2</sub> emisie v kg/(m<sup>2</sup>.a)</b>"))
            End With
            __Table.addTBody(__TBody)
        End Sub

    End Class
End Namespace
