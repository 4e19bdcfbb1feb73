' Shows heating energy demand against its requirement as two bodies with the same 263/61 split and
' no header. The first body puts D.Value(1, 1) in column 1 inside a frame of 1.3-wide lines. The
' second lists the requirement D.Value(2, 1) and the compliance answer D.Value(3, 1) with thin
' lines throughout. init clears __Paragraphs and assigns a new Table on each call.
Imports PdfGenerator.Dataa
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013

Public Class Vykurovanie03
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

        'DRUHA TABULKA
        Dim tBodyDruha As New TBody
        With tBodyDruha
            .addTColumn(263)
            .addTColumn(61)

            .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            .addTCell(New Paragraph("<b>Potreba energie na vykurovanie v kWh/(m<sup>2</sup>.a):</b>"))
            .addTCell(New Paragraph(D.Value(1, 1)))

            .addTGrid("TYPE_HORIZONTAL", 0.3, 0)
            ' The thick top, bottom and side boundaries 1 and 2 enclose only the value cell. The
            ' label cell keeps thin left and top edges.
            .addTGrid("TYPE_HORIZONTAL", 1.3, 0, New List(Of Integer)({1}))
            .addTGrid("TYPE_HORIZONTAL", 1.3, 1, New List(Of Integer)({1}))

            .addTGrid("TYPE_VERTICAL", 0.3, 0)
            .addTGrid("TYPE_VERTICAL", 1.3, 1)
            .addTGrid("TYPE_VERTICAL", 1.3, 2)

        End With
        __Table.addTBody(tBodyDruha)

        'TRETIA TABULKA
        Dim tBodyTretia As New TBody
        With tBodyTretia
            .addTColumn(263)
            .addTColumn(61)

            .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            .addTCell(New Paragraph("Požiadavka:"))
            .addTCell(New Paragraph(D.Value(2, 1)))

            .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            .addTCell(New Paragraph("<b>Spľňa požiadavku</b> (áno / nie):"))
            .addTCell(New Paragraph(D.Value(3, 1)))

            ' A thick line runs along the top of column 1, matching the lower edge of the value
            ' frame where the two bodies meet.
            .addTGrid("TYPE_HORIZONTAL", 1.3, 0, New List(Of Integer)({1}))
            .addTGrid("TYPE_HORIZONTAL", 0.3, 1, New List(Of Integer)({1}))
            ' Horizontal boundary 2 is the bottom of both rows and closes the block across both
            ' columns.
            .addTGrid("TYPE_HORIZONTAL", 0.3, 2)

            .addTGrid("TYPE_VERTICAL", 0.3, 0)
            .addTGrid("TYPE_VERTICAL", 0.3, 1)
            .addTGrid("TYPE_VERTICAL", 0.3, 2)

        End With
        __Table.addTBody(tBodyTretia)

    End Sub

End Class

End Namespace
