' Renders an energy-criterion check: a shaded one-cell header sits over three stacked bodies, each
' split 263 + 61 to equal the header's 324 width. The first body shows D.Value(1, 1), the second
' is a blank spacer, and the third shows D.Value(2, 1) and D.Value(3, 1); every value sits in
' column 1. init clears __Paragraphs and assigns a new Table, so re-running it does not accumulate
' bodies. Each body draws its own grid, and vertical boundaries 0 and 2 repeat in every body so
' that the stacked bodies read as one outer frame.
Imports PdfGenerator.Dataa
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013

Public Class TepelnaOchranaBudov05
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
            .addTColumn(324)
            .addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#B7BBBD"), "NARROW")
            .addTCell(New Paragraph("<b>Posúdenie energetického kritéria podľa STN 730540</b>"))
            .addTGrid("TYPE_OUTER", 0.3)
        End With
        __Table.addTHeader(tHead)

        'PRVA TABULKA
        Dim tBodyUplna As New TBody
        With tBodyUplna
            .addTColumn(263)
            .addTColumn(61)
            .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            .addTCell(New Paragraph("<b>Potreba tepla na vykurovanie v kWh/(m<sup>2</sup>.a) (3422 K.deň):</b>"))
            .addTCell(New Paragraph(D.Value(1, 1)))

            ' Boundary indices run from 0 to the column or row count. The 1.3-wide lines on top of
            ' column 1 and at boundaries 1 and 2, limited to row 0, frame the value cell more
            ' heavily than the thin 0.3 outline.
            .addTGrid("TYPE_HORIZONTAL", 0.3, 0)
            .addTGrid("TYPE_HORIZONTAL", 1.3, 0, New List(Of Integer)({1}))

            .addTGrid("TYPE_VERTICAL", 0.3, 0)
            .addTGrid("TYPE_VERTICAL", 0.3, 2)
            .addTGrid("TYPE_VERTICAL", 1.3, 1, New List(Of Integer)({0}))
            .addTGrid("TYPE_VERTICAL", 1.3, 2, New List(Of Integer)({0}))
        End With
        __Table.addTBody(tBodyUplna)

        'DRUHA TABULKA
        Dim tBodyUplna2 As New TBody
        With tBodyUplna2
            .addTColumn(263)
            .addTColumn(61)
            .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            ' Both cells hold an "x" in white, so the row keeps a text line's height while showing
            ' nothing on a white page. This separates the framed value from the requirement rows
            ' below.
            .addTCell(New Paragraph("x", New ColorFore("#FFFFFF")))
            .addTCell(New Paragraph("x", New ColorFore("#FFFFFF")))

            .addTGrid("TYPE_HORIZONTAL", 1.3, 0, New List(Of Integer)({1}))
            .addTGrid("TYPE_VERTICAL", 0.3, 0)
            .addTGrid("TYPE_VERTICAL", 0.3, 2)
        End With
        __Table.addTBody(tBodyUplna2)

        'TRETIA TABULKA
        Dim tBodyUplna3 As New TBody
        With tBodyUplna3
            .addTColumn(263)
            .addTColumn(61)
            .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            .addTCell(New Paragraph("Požiadavka (STN 73 0540) - Energetické kritérium:"))
            .addTCell(New Paragraph(D.Value(2, 1)))

            .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            .addTCell(New Paragraph("<b>Spľňa požiadavku</b> (áno / nie):"))
            .addTCell(New Paragraph(D.Value(3, 1)))

            ' Horizontal boundary 2 closes the bottom of the whole block. Boundaries 0 and 1 are
            ' limited to column 1, so the label column has no line between its two rows.
            .addTGrid("TYPE_HORIZONTAL", 0.3, 2)
            .addTGrid("TYPE_HORIZONTAL", 0.3, 0, New List(Of Integer)({1}))
            .addTGrid("TYPE_HORIZONTAL", 0.3, 1, New List(Of Integer)({1}))

            .addTGrid("TYPE_VERTICAL", 0.3, 0)
            .addTGrid("TYPE_VERTICAL", 0.3, 1)
            .addTGrid("TYPE_VERTICAL", 0.3, 2)
        End With
        __Table.addTBody(tBodyUplna3)

    End Sub

End Class

End Namespace
