' Renders the heating section: a shaded header with a black title, then three bodies whose column
' splits (184/297, then 141/111/192/37, then 184/297) each total 481. The values come from
' D.Value(1, 1) through D.Value(6, 1), then D.Value(7, 1) and D.Value(7, 2), then D.Value(8, 1),
' each shown in a TextBox. No body draws lines between rows. Instead, each body draws vertical
' lines at its own outer edges, the first adds the top line and the last adds the bottom, so the
' three stack into one framed box. init clears __Paragraphs and assigns a new Table, so each call
' rebuilds the block.
Imports PdfGenerator.Dataa
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013

Public Class Vykurovanie02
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
            .addTRow(New TextSize(11), New AlignHorizontal("center"), New ColorBack("#B7BBBD"), "NARROW")
            .addTCell(New Paragraph("<b>Vykurovanie</b>", New ColorFore("#000000")))
            .addTGrid("TYPE_OUTER", 0.3)
        End With
        __Table.addTHeader(tHead)

        'PRVA TABULKA
        Dim tBodyUplna As New TBody
        With tBodyUplna
            .addTColumn(184)
            .addTColumn(297)

            .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            .addTCell(New Paragraph("<b>Spôsob hodnotenia:</b>"))
            .addTCell(New TextBox(D.Value(1, 1), 10))

            .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            .addTCell(New Paragraph("<b>Typ vykurovacieho systému:</b>"))
            .addTCell(New TextBox(D.Value(2, 1), 10))

            .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            .addTCell(New Paragraph("<b>Energetický nosič/fosílne palivá:</b>"))
            .addTCell(New TextBox(D.Value(3, 1), 10))

            .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            .addTCell(New Paragraph("<b>Obnoviteľný zdroj energie (tepelná energia):</b>"))
            .addTCell(New TextBox(D.Value(4, 1), 10))

            .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            .addTCell(New Paragraph("<b>Obnoviteľný zdroj energie (elektrická energia):</b>"))
            .addTCell(New TextBox(D.Value(5, 1), 10))

            .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            .addTCell(New Paragraph("<b>Rekuperácia tepla:</b>"))
            .addTCell(New TextBox(D.Value(6, 1), 10))

            ' Only the top edge is drawn here. The bottom of this body stays open so it joins the
            ' next body without a dividing line.
            .addTGrid("TYPE_HORIZONTAL", 0.3, 0)

            .addTGrid("TYPE_VERTICAL", 0.3, 0)
            .addTGrid("TYPE_VERTICAL", 0.3, 2)
        End With
        __Table.addTBody(tBodyUplna)

        'DRUHA TABULKA
        Dim tBodyUplna2 As New TBody
        With tBodyUplna2
            .addTColumn(141)
            .addTColumn(111)
            .addTColumn(192)
            ' The 37-wide last column holds the percentage value for the right-aligned label
            ' before it.
            .addTColumn(37)

            .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            .addTCell(New Paragraph("Účinnosť rekuperačnej jednotky v %:"))
            .addTCell(New TextBox(D.Value(7, 1), 10))
            .addTCell(New Paragraph("Podiel vzduchu prechádzajúceho cez jednotku v %:", New AlignHorizontal("right")))
            .addTCell(New TextBox(D.Value(7, 2), 10))

            .addTGrid("TYPE_VERTICAL", 0.3, 0)
            ' With four columns the right outer edge is boundary 4, not 2 as in the two-column
            ' bodies.
            .addTGrid("TYPE_VERTICAL", 0.3, 4)
        End With
        __Table.addTBody(tBodyUplna2)

        'TRETIA TABULKA
        Dim tBodyUplna3 As New TBody
        With tBodyUplna3
            .addTColumn(184)
            .addTColumn(297)

            .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            .addTCell(New Paragraph("<b>Meranie a regulácia:</b>"))
            .addTCell(New TextBox(D.Value(8, 1), 10))

            ' Boundary 1 is the bottom of this single-row body and closes the frame opened at the
            ' top of the first body.
            .addTGrid("TYPE_HORIZONTAL", 0.3, 1)

            .addTGrid("TYPE_VERTICAL", 0.3, 0)
            .addTGrid("TYPE_VERTICAL", 0.3, 2)
        End With
        __Table.addTBody(tBodyUplna3)

    End Sub

End Class

End Namespace
