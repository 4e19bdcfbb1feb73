' Lays out building identification as one framed four-column body with no header. Columns 0 and 2
' hold bold labels, and columns 1 and 3 hold TextBox values. Table row r reads D.Value(r, 1) for
' the left pair and D.Value(r, 2) for the right pair. init clears __Paragraphs and builds a new
' Table on each call.
Imports PdfGenerator.Dataa
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013

Public Class Vykurovanie01
    Inherits Block

    Sub New()
    End Sub

    'FUNCTIONS
    Public Overrides Sub init(ByVal D As PdfGenerator.Dataa.Data)
        __Paragraphs.Clear()
        Me.addTable(D)
    End Sub

    Private Sub addTable(ByVal D As PdfGenerator.Dataa.Data)

        __Table = New Table

        'PRVA TABULKA
        Dim tBody1 As New TBody
        With tBody1
            .addTColumn(86)
            .addTColumn(185)
            .addTColumn(92)
            .addTColumn(117)

            .addTRow(New TextSize(9), New AlignHorizontal("left"), "NARROW")
            .addTCell(New Paragraph("<b>Názov budovy:</b>"))
            .addTCell(New TextBox(D.Value(1, 1), 10))
            .addTCell(New Paragraph("<b>Parc. č.:</b>"))
            .addTCell(New TextBox(D.Value(1, 2), 10))

            .addTRow(New TextSize(9), New AlignHorizontal("left"), "NARROW")
            .addTCell(New Paragraph("<b>Ulica, číslo:</b>"))
            .addTCell(New TextBox(D.Value(2, 1), 10))
            .addTCell(New Paragraph("<b>Katastrálne územie:</b>"))
            .addTCell(New TextBox(D.Value(2, 2), 10))

            .addTRow(New TextSize(9), New AlignHorizontal("left"), "NARROW")
            .addTCell(New Paragraph("<b>Obec:</b>"))
            .addTCell(New TextBox(D.Value(3, 1), 10))
            ' Rows 3 and 4 have no right-hand pair, so empty paragraphs fill columns 2 and 3 and
            ' keep each row at four cells.
            .addTCell(New Paragraph(""))
            .addTCell(New Paragraph(""))

            .addTRow(New TextSize(9), New AlignHorizontal("left"), "NARROW")
            .addTCell(New Paragraph("<b>Kategória budovy:</b>"))
            .addTCell(New TextBox(D.Value(4, 1), 10))
            .addTCell(New Paragraph(""))
            .addTCell(New Paragraph(""))

            ' Only the outer frame is drawn; no lines separate labels from values.
            .addTGrid("TYPE_OUTER", 0.3)
        End With
        __Table.addTBody(tBody1)

    End Sub

End Class

End Namespace
