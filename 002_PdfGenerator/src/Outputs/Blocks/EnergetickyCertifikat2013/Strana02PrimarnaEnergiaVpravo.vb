' Builds the right-hand block of the second page in one freshly created table: a grey heading row,
' a three-row result grid, then four bodies holding a name field and company fields. init clears
' the inherited paragraph list and adds no paragraphs. The header is attached with addTHeader
' before the bodies are appended with addTBody, and the bodies stack in call order. Values come
' from D.Value rows 1 to 7 of column 1, plus column 2 of row 6.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Outputs.Blocks
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
Public Class Strana02PrimarnaEnergiaVpravo
    Inherits Block
#Region "PUBLIC"
    Public Overrides Sub init(ByVal D As Data)
        __Paragraphs.Clear()
        addTable(D)
    End Sub
#End Region
#Region "PRIVATE"
    Private Sub addTable(ByVal D As Data)
        __Table = New Table
        Dim THeader As New THeader
        ' Every section's addTColumn arguments total 295, counting this single header column
        ' (235+60, 295, 94+201, 72+52+39+61+71, 40+184+71), so all the stacked sections add up to
        ' the same total.
        THeader.addTColumn(295)
        THeader.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#B7BBBD"), "NARROW")
        THeader.addTCell(New Paragraph("<b>Výsledek hodnotenia - globálny ukazovateľ:</b>"))
        THeader.addTGrid("TYPE_OUTER", 0.3F)
        __Table.addTHeader(THeader)

        Dim TBody As New TBody
        With TBody
            .addTColumn(235)
            .addTColumn(60)
            .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            .addTCell(New Paragraph("<b>Primárna energia v kWh/(m<sup>2</sup>.a):</b>", New ColorFore("#0573B8")))
            .addTCell(New Paragraph(D.Value(1, 1)))
            .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            .addTCell(New Paragraph("Požiadavka"))
            .addTCell(New Paragraph(D.Value(2, 1)))
            .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            .addTCell(New Paragraph("<b>Spľňa požiadavku</b> (áno / nie):"))
            .addTCell(New Paragraph(D.Value(3, 1)))
            ' Only this result grid passes 1.3F, in four of its addTGrid calls; every other grid
            ' call in the file uses 0.3F.
            .addTGrid("TYPE_HORIZONTAL", 1.3F, 0, New List(Of Integer)(New Integer() {1}))
            .addTGrid("TYPE_HORIZONTAL", 1.3F, 1, New List(Of Integer)(New Integer() {1}))
            .addTGrid("TYPE_HORIZONTAL", 0.3F, 2, New List(Of Integer)(New Integer() {1}))
            .addTGrid("TYPE_VERTICAL", 0.3F, 1)
            .addTGrid("TYPE_VERTICAL", 1.3F, 1, New List(Of Integer)(New Integer() {2, 3}))
            .addTGrid("TYPE_VERTICAL", 1.3F, 2, New List(Of Integer)(New Integer() {2, 3}))
            .addTGrid("TYPE_OUTER", 0.3F)
        End With
        __Table.addTBody(TBody)

        TBody = New TBody
        TBody.addTColumn(295)
        TBody.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
        TBody.addTCell(New Paragraph("<b>Meno a priezvisko oprávnenej osoby pre tepelnú ochranu budov:</b>"))
        ' This second row is the only row in the file without "NARROW". It holds the name TextBox
        ' below the label row.
        TBody.addTRow(New TextSize(8), New AlignHorizontal("left"))
        TBody.addTCell(New TextBox(D.Value(4, 1), 10))
        TBody.addTGrid("TYPE_HORIZONTAL", 0.3F, 0)
        TBody.addTGrid("TYPE_VERTICAL", 0.3F, 0)
        TBody.addTGrid("TYPE_VERTICAL", 0.3F, 1)
        __Table.addTBody(TBody)

        TBody = New TBody
        TBody.addTColumn(94)
        TBody.addTColumn(201)
        TBody.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
        TBody.addTCell(New Paragraph("Obchodné meno a sídlo:"))
        TBody.addTCell(New TextBox(D.Value(5, 1), 10))
        TBody.addTGrid("TYPE_VERTICAL", 0.3F, 0)
        TBody.addTGrid("TYPE_VERTICAL", 0.3F, 4)
        __Table.addTBody(TBody)

        TBody = New TBody
        TBody.addTColumn(72)
        TBody.addTColumn(52)
        TBody.addTColumn(39)
        TBody.addTColumn(61)
        TBody.addTColumn(71)
        TBody.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
        TBody.addTCell(New Paragraph("Identifikačné číslo:"))
        TBody.addTCell(New TextBox(D.Value(6, 1), 10))
        TBody.addTCell(New Paragraph("Register:"))
        TBody.addTCell(New TextBox(D.Value(6, 2), 10))
        ' An empty paragraph fills the fifth column so that the row supplies one cell for each of
        ' its five columns.
        TBody.addTCell(New Paragraph(""))
        TBody.addTGrid("TYPE_VERTICAL", 0.3F, 0)
        TBody.addTGrid("TYPE_VERTICAL", 0.3F, 5)
        __Table.addTBody(TBody)

        TBody = New TBody
        TBody.addTColumn(40)
        TBody.addTColumn(184)
        TBody.addTColumn(71)
        TBody.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
        TBody.addTCell(New Paragraph("č. zápisu:"))
        TBody.addTCell(New TextBox(D.Value(7, 1), 10))
        ' The centred alignment set on this paragraph overrides the row's left alignment for this
        ' cell only.
        TBody.addTCell(New Paragraph("Podpis a pečiatka", New AlignHorizontal("center")))
        TBody.addTGrid("TYPE_HORIZONTAL", 0.3F, 1)
        TBody.addTGrid("TYPE_VERTICAL", 0.3F, 0)
        TBody.addTGrid("TYPE_VERTICAL", 0.3F, 4)
        __Table.addTBody(TBody)
    End Sub
#End Region
End Class
End Namespace
