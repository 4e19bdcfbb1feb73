' Builds a 481-wide table for proposed improvements: a centred 12-point header over one body. That
' body matches TepelnaOchranaBudov06 row for row, differing only in the header text and in the
' header row having no vertical alignment. Labels sit in the 102-wide column and multiline text
' boxes in the 379-wide column, filled from D.Value(1, 1) through D.Value(5, 1). init clears
' __Paragraphs and assigns a new Table on each call.
Imports PdfGenerator.Dataa
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013

Public Class TepelnaOchranaBudov07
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

        'HLAVICKA
        Dim tHead As New THeader
        With tHead
            .addTColumn(481)
            .addTRow(New TextSize(12), New AlignHorizontal("center"))
            .addTCell(New Paragraph("<b>Popis navrhovaných úprav na zlepšenie energetickej hospodárnosti budovy</b>"))
            .addTGrid("TYPE_OUTER", 0.3)
        End With
        __Table.addTHeader(tHead)

        'STATICKA TABULKA
        Dim tBodyStatic As New TBody
        With tBodyStatic
            .addTColumn(102)
            .addTColumn(379)

            .addTRow(New TextSize(8), New AlignHorizontal("left"), New AlignVertical("top"), "NARROW")
            .addTCell(New Paragraph("<b>Obvodový plášť:</b>", New TextSize(9)))
            .addTCell(New TextBoxMultiline(D.Value(1, 1), 36))

            .addTRow(New TextSize(8), New AlignHorizontal("left"), New AlignVertical("top"), "NARROW")
            .addTCell(New Paragraph("<b>Strecha:</b>", New TextSize(9)))
            .addTCell(New TextBoxMultiline(D.Value(2, 1), 36))

            .addTRow(New TextSize(8), New AlignHorizontal("left"), New AlignVertical("top"), "NARROW")
            .addTCell(New Paragraph("<b>Otvorové konštrukcie:</b>", New TextSize(9)))
            .addTCell(New TextBoxMultiline(D.Value(3, 1), 36))

            .addTRow(New TextSize(9), New AlignHorizontal("left"))
            ' The merged label spans both columns, so the following row needs an empty first cell
            ' to keep D.Value(4, 1) in column 1.
            .addTCell(New Paragraph("<b>Podlaha na teréne/strop nad nevykurovaným suterénom:</b>"), New MergeColumns(2))
            .addTRow(New TextSize(8), New AlignHorizontal("left"), New AlignVertical("top"), "NARROW")
            .addTCell(New Paragraph("", New TextSize(9)))
            ' As in the other five-row form, the last two boxes use 26 instead of 36.
            .addTCell(New TextBoxMultiline(D.Value(4, 1), 26))

            .addTRow(New TextSize(8), New AlignHorizontal("left"), New AlignVertical("top"))
            .addTCell(New Paragraph("<b>Iné:</b>", New TextSize(9)))
            .addTCell(New TextBoxMultiline(D.Value(5, 1), 26))

            ' Only the outer frame is drawn, leaving rows separated by spacing alone.
            .addTGrid("TYPE_OUTER", 0.3)
        End With
        __Table.addTBody(tBodyStatic)

    End Sub

End Class

End Namespace
