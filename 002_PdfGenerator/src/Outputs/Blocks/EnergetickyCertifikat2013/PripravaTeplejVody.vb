' Builds nine fixed-layout table blocks for a PDF form. Each class overrides init, which empties
' the inherited paragraph collection and then calls its private addTable. addTable assigns a fresh
' Table to the inherited __Table field. A table is an optional one-column THeader followed by one
' or more TBody sections. Each section declares its column widths, then its rows and their cells,
' and finally its grid lines. Label cells hold constant Paragraph text, while value cells wrap
' D.Value(row, column) in a TextBox, a TextBoxMultiline or a plain Paragraph.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Properties
Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
''' <summary>
''' A one-column header of 481 points sits above a two-column body of 102 + 379 = 481 points, so the
''' title bar and the body share the same outer width.
''' </summary>
Public Class PripravaTeplejVody06 : Inherits Block
    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides Sub init(ByVal D As Data)
        ' Clearing first means a repeated init does not keep paragraphs from an earlier call.
        ' Because addTable assigns a new Table rather than adding to the old one, the table is
        ' replaced too.
        __Paragraphs.Clear()
        Me.addTable(D)
    End Sub
    Private Sub addTable(ByVal D As Data)
        __Table = New Table
        Dim T As THeader
        Dim B As TBody
        T = New THeader
        T.addTColumn(481.0F)
        T.addTRow(New TextSize(12), New AlignHorizontal("center"))
        T.addTCell(New Paragraph("<b>Popis navrhovaných úprav na zlepšenie energetickej hospodárnosti budovy</b>"))
        T.addTGrid("TYPE_OUTER", 0.3)
        __Table.addTHeader(T)
        B = New TBody
        B.addTColumn(102.0F)
        B.addTColumn(379.0F)
        ' Only the first body row passes the NARROW option; the second row gets the same text size
        ' and alignments without it.
        B.addTRow(New TextSize(8), New AlignHorizontal("left"), New AlignVertical("top"), "NARROW")
        B.addTCell(New Paragraph("<b>Príprava teplej vody:</b>", New TextSize(9)))
        ' The block reads exactly two entries, D.Value(1, 1) and D.Value(2, 1), each from column 1
        ' of its own data row; both go into multiline boxes.
        B.addTCell(New TextBoxMultiline(D.Value(1, 1), 100))
        B.addTRow(New TextSize(8), New AlignHorizontal("left"), New AlignVertical("top"))
        B.addTCell(New Paragraph("<b>Iné:</b>", New TextSize(9)))
        B.addTCell(New TextBoxMultiline(D.Value(2, 1), 46))
        B.addTGrid("TYPE_OUTER", 0.3)
        __Table.addTBody(B)
    End Sub
End Class
''' <summary>
''' Builds the same body, widths and data positions as PripravaTeplejVody06. Only the header text
''' differs, and here the header row also passes top vertical alignment.
''' </summary>
Public Class PripravaTeplejVody05 : Inherits Block
    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides Sub init(ByVal D As Data)
        __Paragraphs.Clear()
        Me.addTable(D)
    End Sub
    Private Sub addTable(ByVal D As Data)
        __Table = New Table
        Dim T As THeader
        Dim B As TBody
        T = New THeader
        T.addTColumn(481.0F)
        ' AlignVertical("top") is the one header-row setting not present in PripravaTeplejVody06.
        T.addTRow(New TextSize(12), New AlignHorizontal("center"), New AlignVertical("top"))
        T.addTCell(New Paragraph("<b>Popis aktuálneho stavu</b>"))
        T.addTGrid("TYPE_OUTER", 0.3)
        __Table.addTHeader(T)
        B = New TBody
        B.addTColumn(102.0F)
        B.addTColumn(379.0F)
        B.addTRow(New TextSize(8), New AlignHorizontal("left"), New AlignVertical("top"), "NARROW")
        B.addTCell(New Paragraph("<b>Príprava teplej vody:</b>", New TextSize(9)))
        B.addTCell(New TextBoxMultiline(D.Value(1, 1), 100))
        B.addTRow(New TextSize(8), New AlignHorizontal("left"), New AlignVertical("top"))
        B.addTCell(New Paragraph("<b>Iné:</b>", New TextSize(9)))
        B.addTCell(New TextBoxMultiline(D.Value(2, 1), 46))
        B.addTGrid("TYPE_OUTER", 0.3)
        __Table.addTBody(B)
    End Sub
End Class
''' <summary>
''' Three stacked bodies form one framed panel. The first and last use two columns of 140 and 184
''' points. The middle one splits the same 324 points into six columns (74+56+41+56+41+56 = 324), so
''' the side edges of all three sections line up.
''' </summary>
Public Class PripravaTeplejVody04 : Inherits Block
    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides Sub init(ByVal D As Data)
        __Paragraphs.Clear()
        Me.addTable(D)
    End Sub
    Private Sub addTable(ByVal D As Data)
        __Table = New Table
        Dim B As TBody
        B = New TBody
        B.addTColumn(140.0F)
        B.addTColumn(184.0F)
        B.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
        B.addTCell(New Paragraph("Meno a priezvisko oprávnenej osoby:"))
        B.addTCell(New TextBox(D.Value(1, 1), 10))
        B.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
        B.addTCell(New Paragraph("Obchodné meno a sídlo:"))
        B.addTCell(New TextBox(D.Value(2, 1), 10))
        ' Horizontal index 0 draws only the line above the first row. Vertical indices 0 and 2 are
        ' the two ends of this two-column body, and index 1 between label and value is not
        ' requested.
        B.addTGrid("TYPE_HORIZONTAL", 0.3, 0)
        B.addTGrid("TYPE_VERTICAL", 0.3, 0)
        B.addTGrid("TYPE_VERTICAL", 0.3, 2)
        __Table.addTBody(B)
        B = New TBody
        B.addTColumn(74.0F)
        B.addTColumn(56.0F)
        B.addTColumn(41.0F)
        B.addTColumn(56.0F)
        B.addTColumn(41.0F)
        B.addTColumn(56.0F)
        ' Data row 3 supplies three values, D.Value(3, 1) to D.Value(3, 3). They are placed in
        ' alternating label and value cells across the six columns.
        B.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
        B.addTCell(New Paragraph("Identifikačné číslo:"))
        B.addTCell(New TextBox(D.Value(3, 1), 10))
        B.addTCell(New Paragraph("Register:"))
        B.addTCell(New TextBox(D.Value(3, 2), 10))
        B.addTCell(New Paragraph("č. zápisu:"))
        B.addTCell(New TextBox(D.Value(3, 3), 10))
        ' Vertical lines are requested only at 0 and 6, the outer ends of six columns. No
        ' horizontal line is drawn, so this section runs into the bodies above and below without a
        ' separator.
        B.addTGrid("TYPE_VERTICAL", 0.3, 0)
        B.addTGrid("TYPE_VERTICAL", 0.3, 6)
        __Table.addTBody(B)
        B = New TBody
        B.addTColumn(140.0F)
        B.addTColumn(184.0F)
        B.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
        B.addTCell(New Paragraph("Meno a priezvisko zhotoviteľa:"))
        B.addTCell(New TextBox(D.Value(4, 1), 10))
        ' Index 1 is the line under this body's single row. It closes the bottom of the panel
        ' whose top was drawn at index 0 in the first body.
        B.addTGrid("TYPE_HORIZONTAL", 0.3, 1)
        B.addTGrid("TYPE_VERTICAL", 0.3, 0)
        B.addTGrid("TYPE_VERTICAL", 0.3, 2)
        __Table.addTBody(B)
    End Sub
End Class
''' <summary>
''' Both bodies split 324 points as 263 + 61, matching the width of the blocks ending in 04. The
''' first body holds one value; the second holds two values in two rows.
''' </summary>
Public Class PripravaTeplejVody03 : Inherits Block
    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides Sub init(ByVal D As Data)
        __Paragraphs.Clear()
        Me.addTable(D)
    End Sub
    Private Sub addTable(ByVal D As Data)
        __Table = New Table
        Dim B As TBody
        B = New TBody
        With B
            .addTColumn(263.0F)
            .addTColumn(61.0F)
            .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            .addTCell(New Paragraph("<b>Potreba energie na prípravu teplej vody v kWh/(m<sup>2</sup>.a):</b>"))
            ' The value is placed in a plain Paragraph, not a TextBox, unlike the value cells in
            ' the other blocks here.
            .addTCell(New Paragraph(D.Value(1, 1)))
            .addTGrid("TYPE_HORIZONTAL", 0.3, 0)
            ' The 1.3-weight horizontals at 0 and 1 carry the list {1}, and the 1.3-weight
            ' verticals sit at indices 1 and 2, the edges of the second column. Together they
            ' request heavier lines around the value cell than the 0.3 lines at the label's top
            ' and left.
            .addTGrid("TYPE_HORIZONTAL", 1.3, 0, New List(Of Integer)(New Integer() {1}))
            .addTGrid("TYPE_HORIZONTAL", 1.3, 1, New List(Of Integer)(New Integer() {1}))
            .addTGrid("TYPE_VERTICAL", 0.3, 0)
            .addTGrid("TYPE_VERTICAL", 1.3, 1)
            .addTGrid("TYPE_VERTICAL", 1.3, 2)
        End With
        __Table.addTBody(B)
        B = New TBody
        With B
            .addTColumn(263.0F)
            .addTColumn(61.0F)
            .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            .addTCell(New Paragraph("Požiadavka:"))
            .addTCell(New Paragraph(D.Value(2, 1)))
            .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            .addTCell(New Paragraph("<b>Spľňa požiadavku</b> (áno / nie):"))
            .addTCell(New Paragraph(D.Value(3, 1)))
            ' The list {1} now goes with thin lines at indices 0 and 1. Index 2, under the second
            ' row, has no list, and all three verticals are requested.
            .addTGrid("TYPE_HORIZONTAL", 0.3, 0, New List(Of Integer)(New Integer() {1}))
            .addTGrid("TYPE_HORIZONTAL", 0.3, 1, New List(Of Integer)(New Integer() {1}))
            .addTGrid("TYPE_HORIZONTAL", 0.3, 2)
            .addTGrid("TYPE_VERTICAL", 0.3, 0)
            .addTGrid("TYPE_VERTICAL", 0.3, 1)
            .addTGrid("TYPE_VERTICAL", 0.3, 2)
        End With
        __Table.addTBody(B)
    End Sub
End Class
''' <summary>
''' A grey-backed header sits above a six-row body whose columns, 184 + 297, equal the header's 481
''' points. Data rows 1 to 6 each give one value from column 1.
''' </summary>
Public Class PripravaTeplejVody02 : Inherits Block
    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides Sub init(ByVal D As Data)
        __Paragraphs.Clear()
        Me.addTable(D)
    End Sub
    Private Sub addTable(ByVal D As Data)
        __Table = New Table
        Dim T As THeader
        Dim B As TBody
        T = New THeader
        T.addTColumn(481.0F)
        ' The background color is set on the header row, while the text color is passed to the
        ' paragraph itself in the next cell.
        T.addTRow(New TextSize(11), New AlignHorizontal("center"), New ColorBack("#B7BBBD"))
        T.addTCell(New Paragraph("<b>Príprava teplej vody</b>", New ColorFore("#000000")))
        T.addTGrid("TYPE_OUTER", 0.3)
        __Table.addTHeader(T)
        B = New TBody
        B.addTColumn(184.0F)
        B.addTColumn(297.0F)
        B.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
        B.addTCell(New Paragraph("<b>Spôsob hodnotenia:</b>"))
        B.addTCell(New TextBox(D.Value(1, 1), 10))
        B.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
        B.addTCell(New Paragraph("<b>Systém prípravy teplej vody:</b>"))
        B.addTCell(New TextBox(D.Value(2, 1), 10))
        B.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
        B.addTCell(New Paragraph("<b>Energetický nosič/fosílne palivá:</b>"))
        B.addTCell(New TextBox(D.Value(3, 1), 10))
        B.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
        B.addTCell(New Paragraph("<b>Obnoviteľný zdroj energie (tepelná energia):</b>"))
        B.addTCell(New TextBox(D.Value(4, 1), 10))
        B.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
        B.addTCell(New Paragraph("<b>Obnoviteľný zdroj energie (elektrická energia):</b>"))
        B.addTCell(New TextBox(D.Value(5, 1), 10))
        B.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
        B.addTCell(New Paragraph("<b>Meranie a regulácia:</b>"))
        B.addTCell(New TextBox(D.Value(6, 1), 10))
        B.addTGrid("TYPE_OUTER", 0.3)
        __Table.addTBody(B)
    End Sub
End Class
''' <summary>
''' Four columns total 480 points (86+185+92+117), one point less than the 481-point blocks in this
''' file. Data rows 1 and 2 supply two values each; rows 3 and 4 supply one value each, from column
''' 1.
''' </summary>
Public Class PripravaTeplejVody01 : Inherits Block

    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides Sub init(ByVal D As Data)
        __Paragraphs.Clear()
        Me.addTable(D)
    End Sub
    Private Sub addTable(ByVal D As Data)
        __Table = New Table
        Dim B As TBody
        B = New TBody
        B.addTColumn(86.0F)
        B.addTColumn(185.0F)
        B.addTColumn(92.0F)
        B.addTColumn(117.0F)
        B.addTRow(New TextSize(9), New AlignHorizontal("left"), "NARROW")
        B.addTCell(New Paragraph("<b>Názov budovy:</b>"))
        B.addTCell(New TextBox(D.Value(1, 1), 10))
        B.addTCell(New Paragraph("<b>Parc. č.:</b>"))
        B.addTCell(New TextBox(D.Value(1, 2), 10))
        B.addTRow(New TextSize(9), New AlignHorizontal("left"), "NARROW")
        B.addTCell(New Paragraph("<b>Ulica, číslo:</b>"))
        B.addTCell(New TextBox(D.Value(2, 1), 10))
        B.addTCell(New Paragraph("<b>Katastrálne územie:</b>"))
        B.addTCell(New TextBox(D.Value(2, 2), 10))
        B.addTRow(New TextSize(9), New AlignHorizontal("left"), "NARROW")
        B.addTCell(New Paragraph("<b>Obec:</b>"))
        B.addTCell(New TextBox(D.Value(3, 1), 10))
        ' The two empty paragraphs give this row four cells, the same count as the four declared
        ' columns and as rows 1 and 2.
        B.addTCell(New Paragraph(""))
        B.addTCell(New Paragraph(""))
        B.addTRow(New TextSize(9), New AlignHorizontal("left"), "NARROW")
        B.addTCell(New Paragraph("<b>Kategória budovy:</b>"))
        B.addTCell(New TextBox(D.Value(4, 1), 10))
        ' Same padding as the row above, so the last row also carries four cells before the outer
        ' frame is drawn.
        B.addTCell(New Paragraph(""))
        B.addTCell(New Paragraph(""))
        B.addTGrid("TYPE_OUTER", 0.3)
        __Table.addTBody(B)
    End Sub
End Class
''' <summary>
''' Builds the same tables as PripravaTeplejVody06 with only the first body label changed. Each
''' class builds its own table, so a layout change in one is not carried over to the other.
''' </summary>
Public Class Vykurovanie06 : Inherits Block
    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides Sub init(ByVal D As Data)
        __Paragraphs.Clear()
        Me.addTable(D)
    End Sub
    Private Sub addTable(ByVal D As Data)
        __Table = New Table
        Dim T As THeader
        Dim B As TBody
        T = New THeader
        T.addTColumn(481.0F)
        T.addTRow(New TextSize(12), New AlignHorizontal("center"))
        T.addTCell(New Paragraph("<b>Popis navrhovaných úprav na zlepšenie energetickej hospodárnosti budovy</b>"))
        T.addTGrid("TYPE_OUTER", 0.3)
        __Table.addTHeader(T)
        B = New TBody
        B.addTColumn(102.0F)
        B.addTColumn(379.0F)
        B.addTRow(New TextSize(8), New AlignHorizontal("left"), New AlignVertical("top"), "NARROW")
        B.addTCell(New Paragraph("<b>Vykurovanie:</b>", New TextSize(9)))
        B.addTCell(New TextBoxMultiline(D.Value(1, 1), 100))
        B.addTRow(New TextSize(8), New AlignHorizontal("left"), New AlignVertical("top"))
        B.addTCell(New Paragraph("<b>Iné:</b>", New TextSize(9)))
        B.addTCell(New TextBoxMultiline(D.Value(2, 1), 46))
        B.addTGrid("TYPE_OUTER", 0.3)
        __Table.addTBody(B)
    End Sub
End Class
''' <summary>
''' Builds the same tables as PripravaTeplejVody05, including the top-aligned header row, with only
''' the first body label changed.
''' </summary>
Public Class Vykurovanie05 : Inherits Block
    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides Sub init(ByVal D As Data)
        __Paragraphs.Clear()
        Me.addTable(D)
    End Sub
    Private Sub addTable(ByVal D As Data)
        __Table = New Table
        Dim T As THeader
        Dim B As TBody
        T = New THeader
        T.addTColumn(481.0F)
        T.addTRow(New TextSize(12), New AlignHorizontal("center"), New AlignVertical("top"))
        T.addTCell(New Paragraph("<b>Popis aktuálneho stavu</b>"))
        T.addTGrid("TYPE_OUTER", 0.3)
        __Table.addTHeader(T)
        B = New TBody
        B.addTColumn(102.0F)
        B.addTColumn(379.0F)
        B.addTRow(New TextSize(8), New AlignHorizontal("left"), New AlignVertical("top"), "NARROW")
        B.addTCell(New Paragraph("<b>Vykurovanie:</b>", New TextSize(9)))
        B.addTCell(New TextBoxMultiline(D.Value(1, 1), 100))
        B.addTRow(New TextSize(8), New AlignHorizontal("left"), New AlignVertical("top"))
        B.addTCell(New Paragraph("<b>Iné:</b>", New TextSize(9)))
        B.addTCell(New TextBoxMultiline(D.Value(2, 1), 46))
        B.addTGrid("TYPE_OUTER", 0.3)
        __Table.addTBody(B)
    End Sub
End Class
''' <summary>
''' Matches PripravaTeplejVody04 in every width, label, grid index and data position. It reads
''' D.Value(1, 1), D.Value(2, 1), D.Value(3, 1 to 3) and D.Value(4, 1).
''' </summary>
Public Class Vykurovanie04 : Inherits Block
    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides Sub init(ByVal D As Data)
        __Paragraphs.Clear()
        Me.addTable(D)
    End Sub
    Private Sub addTable(ByVal D As Data)
        __Table = New Table
        Dim B As TBody
        B = New TBody
        B.addTColumn(140.0F)
        B.addTColumn(184.0F)
        B.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
        B.addTCell(New Paragraph("Meno a priezvisko oprávnenej osoby:"))
        B.addTCell(New TextBox(D.Value(1, 1), 10))
        B.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
        B.addTCell(New Paragraph("Obchodné meno a sídlo:"))
        B.addTCell(New TextBox(D.Value(2, 1), 10))
        B.addTGrid("TYPE_HORIZONTAL", 0.3, 0)
        B.addTGrid("TYPE_VERTICAL", 0.3, 0)
        B.addTGrid("TYPE_VERTICAL", 0.3, 2)
        __Table.addTBody(B)
        B = New TBody
        B.addTColumn(74.0F)
        B.addTColumn(56.0F)
        B.addTColumn(41.0F)
        B.addTColumn(56.0F)
        B.addTColumn(41.0F)
        B.addTColumn(56.0F)
        B.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
        B.addTCell(New Paragraph("Identifikačné číslo:"))
        B.addTCell(New TextBox(D.Value(3, 1), 10))
        B.addTCell(New Paragraph("Register:"))
        B.addTCell(New TextBox(D.Value(3, 2), 10))
        B.addTCell(New Paragraph("č. zápisu:"))
        B.addTCell(New TextBox(D.Value(3, 3), 10))
        ' As in the other six-column section, only the outer verticals 0 and 6 are drawn, keeping
        ' this middle section open at top and bottom.
        B.addTGrid("TYPE_VERTICAL", 0.3, 0)
        B.addTGrid("TYPE_VERTICAL", 0.3, 6)
        __Table.addTBody(B)
        B = New TBody
        B.addTColumn(140.0F)
        B.addTColumn(184.0F)
        B.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
        B.addTCell(New Paragraph("Meno a priezvisko zhotoviteľa:"))
        B.addTCell(New TextBox(D.Value(4, 1), 10))
        B.addTGrid("TYPE_HORIZONTAL", 0.3, 1)
        B.addTGrid("TYPE_VERTICAL", 0.3, 0)
        B.addTGrid("TYPE_VERTICAL", 0.3, 2)
        __Table.addTBody(B)
    End Sub
End Class
End Namespace
