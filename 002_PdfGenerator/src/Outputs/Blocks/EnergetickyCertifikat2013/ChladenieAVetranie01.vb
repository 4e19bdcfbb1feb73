' Builds a fixed four-column table of building identification fields, filling the value cells from
' a Data object row by row. init is the entry point: it empties the inherited paragraph list and
' replaces the inherited table. Calling it again therefore rebuilds the table rather than
' appending to it.
Imports PdfGenerator.Dataa
Imports PdfGenerator.Contents
Imports PdfGenerator.Properties
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Outputs.Blocks

Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
    Public Class ChladenieAVetranie01
        Inherits Block

        Public Overrides Sub init(ByVal D As Data)
            __Paragraphs.Clear()
            addTable(D)
        End Sub

        Private Sub addTable(ByVal D As Data)
            __Table = New Table
            Dim TBody As New TBody()
            ' The column widths total 480. Every row below adds exactly four cells so the cells
            ' stay aligned with these columns.
            TBody.addTColumn(86.0F)
            TBody.addTColumn(185.0F)
            TBody.addTColumn(92.0F)
            TBody.addTColumn(117.0F)

            TBody.addTRow(New TextSize(9), New AlignHorizontal("left"), "NARROW")
            TBody.addTCell(New Paragraph("<b>Názov budovy:</b>"))
            ' Values come from Data.Value, so a missing row or column leaves an empty text box
            ' instead of failing. Each box is pinned at height 10, which overrides TextBox's
            ' size-based height.
            TBody.addTCell(New TextBox(D.Value(1, 1), 10.0F))
            TBody.addTCell(New Paragraph("<b>Parc. č.:</b>"))
            TBody.addTCell(New TextBox(D.Value(1, 2), 10.0F))

            TBody.addTRow(New TextSize(9), New AlignHorizontal("left"), "NARROW")
            TBody.addTCell(New Paragraph("<b>Ulica, číslo:</b>"))
            TBody.addTCell(New TextBox(D.Value(2, 1), 10.0F))
            TBody.addTCell(New Paragraph("<b>Katastrálne územie:</b>"))
            TBody.addTCell(New TextBox(D.Value(2, 2), 10.0F))

            TBody.addTRow(New TextSize(9), New AlignHorizontal("left"), "NARROW")
            TBody.addTCell(New Paragraph("<b>Obec:</b>"))
            TBody.addTCell(New TextBox(D.Value(3, 1), 10.0F))
            ' Rows 3 and 4 have only one field, so two empty paragraphs pad each of them to four
            ' cells.
            TBody.addTCell(New Paragraph(""))
            TBody.addTCell(New Paragraph(""))

            TBody.addTRow(New TextSize(9), New AlignHorizontal("left"), "NARROW")
            TBody.addTCell(New Paragraph("<b>Kategória budovy:</b>"))
            TBody.addTCell(New TextBox(D.Value(4, 1), 10.0F))
            TBody.addTCell(New Paragraph(""))
            TBody.addTCell(New Paragraph(""))
            TBody.addTGrid("TYPE_OUTER", 0.3F)

            __Table.addTBody(TBody)

        End Sub

    End Class
End Namespace
