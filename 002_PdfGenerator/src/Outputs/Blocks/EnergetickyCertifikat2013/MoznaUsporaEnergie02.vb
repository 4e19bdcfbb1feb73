' Builds a report block that lists energy figures for a building before and after proposed
' changes, together with the saving and the saving in percent. init resets the block's paragraphs,
' adds one bold heading, then has addTable build a new table from a header part and a body part.
' The header and the body each declare the same nine column widths. Figures come from the Data
' argument as D.Value(row, col), with rows 1 to 8 and cols 1 to 4, and each is converted with CStr
' into a body cell. The heading list is cleared and the table is reassigned on each init, so
' initialising the block again with other data leaves no content from the earlier run.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
    Public Class MoznaUsporaEnergie02
        Inherits Block

        ''' <summary>
        ''' Adds nothing; in this class, all content is created by init.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Rebuilds the block from D: the heading goes into __Paragraphs first, and then the table
        ''' goes into __Table.
        ''' </summary>
        Public Overrides Sub init(D As Data)
            ' Without this clear, a second init would append a second heading. __Table needs no
            ' clearing, because addTable assigns a new Table.
            __Paragraphs.Clear()
            addParagraphs(D)
            addTable(D)
        End Sub

        Private Sub addParagraphs(D As Data)
            ' Fixed heading text at size 10, left aligned. D does not change it.
            __Paragraphs.Add(New Paragraph("<b>Možná úspora energie po vykonaní navrhovaných úprav</b>", New TextSize(10), New AlignHorizontal("left")))
        End Sub

        ''' <summary>
        ''' Builds a nine-column table: a label column, then four value columns, each preceded by a
        ''' narrow spacer column. The widths are 177 + 4×10 + 4×66 = 481 in total. Each row must get
        ''' exactly nine addTCell calls, in column order, so that each cell lands under its column.
        ''' </summary>
        Private Sub addTable(D As Data)
            __Table = New Table()
            Dim header As New THeader()
            Dim body As TBody
            ' Column index map: 0 is the label, 1/3/5/7 are spacers, 2 is the current state, 4 is
            ' the state after the proposed changes, 6 is the saving and 8 is the saving in
            ' percent.
            With header
                .addTColumn(177)
                .addTColumn(10)
                .addTColumn(66)
                .addTColumn(10)
                .addTColumn(66)
                .addTColumn(10)
                .addTColumn(66)
                .addTColumn(10)
                .addTColumn(66)
                ' The header has one row, at 8pt, centered, with the NARROW flag. The nine cells
                ' that follow fill it from column 0 to column 8.
                .addTRow(New TextSize(8), New AlignHorizontal("center"), "NARROW")
                ' Heading cells at columns 0, 2, 4, 6 and 8 get the shared background color.
                ' Spacer cells at 1, 3, 5 and 7 are added without ColorBack.
                .addTCell(New Paragraph("<b>Konštrukcia:</b>"), New ColorBack("#B7BBBD"))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph("<b>Potreba tepla<br>/ energie -<br>aktuálny stav<br>v kWh/(m<sup>2</sup>.a)</b>"), New ColorBack("#B7BBBD"))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph("<b>Potreba tepla<br>/ energie - po<br>realizácii<br>navrhovaných<br>úprav v<br>v kWh/(m<sup>2</sup>.a)</b>"), New ColorBack("#B7BBBD"))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph("<b>Úspora tepla /<br>energie v<br>kWh/(m<sup>2</sup>.a)</b>"), New ColorBack("#B7BBBD"))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph("<b>Úspora v %</b>"), New ColorBack("#B7BBBD"))
                ' Indices 0 and 1 match the two edges of the single header row. Each entry carries
                ' the list {2,4,6,8}, which are the indices of the four value columns.
                .addTGrid("TYPE_HORIZONTAL", 0.3, 0, New List(Of Integer)({2, 4, 6, 8}))
                .addTGrid("TYPE_HORIZONTAL", 0.3, 1, New List(Of Integer)({2, 4, 6, 8}))
                ' Ten vertical entries, 0 through 9, one for each edge of the nine columns. None
                ' of them carries an index list.
                .addTGrid("TYPE_VERTICAL", 0.3, 0)
                .addTGrid("TYPE_VERTICAL", 0.3, 1)
                .addTGrid("TYPE_VERTICAL", 0.3, 2)
                .addTGrid("TYPE_VERTICAL", 0.3, 3)
                .addTGrid("TYPE_VERTICAL", 0.3, 4)
                .addTGrid("TYPE_VERTICAL", 0.3, 5)
                .addTGrid("TYPE_VERTICAL", 0.3, 6)
                .addTGrid("TYPE_VERTICAL", 0.3, 7)
                .addTGrid("TYPE_VERTICAL", 0.3, 8)
                .addTGrid("TYPE_VERTICAL", 0.3, 9)
            End With
            ' The header is attached before the body is built, so the table holds the header part
            ' first.
            __Table.addTHeader(header)

            ' The body redeclares the nine widths. Keep them identical to the header's 177/10/66/…
            ' sequence when changing either part.
            body = New TBody()
            With body
                .addTColumn(177)
                .addTColumn(10)
                .addTColumn(66)
                .addTColumn(10)
                .addTColumn(66)
                .addTColumn(10)
                .addTColumn(66)
                .addTColumn(10)
                .addTColumn(66)
                ' The body has 19 rows, indexed 0 to 18. Data rows 0, 3, 5, 7, 9, 12, 15 and 18
                ' read D rows 1 to 8 in that order. Row 2 is the group label row, and every other
                ' row is an empty spacer. Data rows and the label row pass "NARROW"; spacer rows
                ' omit it.
                .addTRow(New TextSize(8), New AlignHorizontal("center"), "NARROW")
                ' The row is centered for the value cells, and this label cell overrides that with
                ' left alignment.
                .addTCell(New Paragraph("<b>Potreba tepla na vykurovanie:</b>", New AlignHorizontal("left")))
                .addTCell(New Paragraph(""))
                ' D column c goes to table column 2c. For example, D.Value(1,3) lands in column 6,
                ' the saving column. The text is plain CStr output with no formatting applied
                ' here, so any rounding or units must already be in the value D returns.
                .addTCell(New Paragraph(CStr(D.Value(1, 1))))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(CStr(D.Value(1, 2))))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(CStr(D.Value(1, 3))))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(CStr(D.Value(1, 4))))
                ' Spacer row: nine empty, left-aligned cells with no NARROW argument. Its index is
                ' 1, which the grid index lists below depend on.
                .addTRow(New TextSize(8), New AlignHorizontal("left"))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                ' Row 2 is the group label for the four rows under it. All eight cells after the
                ' label are empty, so it shows no figures.
                .addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
                .addTCell(New Paragraph("<b>Potreba energie:</b>"))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTRow(New TextSize(8), New AlignHorizontal("center"), "NARROW")
                ' The two leading spaces set this label and the three below it apart from the
                ' group label in row 2. Body row 3 carries D row 2.
                .addTCell(New Paragraph("<b>  na vykurovanie:</b>", New AlignHorizontal("left")))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(CStr(D.Value(2, 1))))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(CStr(D.Value(2, 2))))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(CStr(D.Value(2, 3))))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(CStr(D.Value(2, 4))))
                .addTRow(New TextSize(8), New AlignHorizontal("left"))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTRow(New TextSize(8), New AlignHorizontal("center"), "NARROW")
                ' Body row 5 carries D row 3.
                .addTCell(New Paragraph("<b>  na pripravu teplej vody:</b>", New AlignHorizontal("left")))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(CStr(D.Value(3, 1))))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(CStr(D.Value(3, 2))))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(CStr(D.Value(3, 3))))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(CStr(D.Value(3, 4))))
                .addTRow(New TextSize(8), New AlignHorizontal("left"))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTRow(New TextSize(8), New AlignHorizontal("center"), "NARROW")
                ' Body row 7 carries D row 4.
                .addTCell(New Paragraph("<b>  na chladenie a vetranie:</b>", New AlignHorizontal("left")))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(CStr(D.Value(4, 1))))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(CStr(D.Value(4, 2))))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(CStr(D.Value(4, 3))))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(CStr(D.Value(4, 4))))
                .addTRow(New TextSize(8), New AlignHorizontal("left"))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTRow(New TextSize(8), New AlignHorizontal("center"), "NARROW")
                ' Body row 9 carries D row 5.
                .addTCell(New Paragraph("<b>  na osvetlenie:</b>", New AlignHorizontal("left")))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(CStr(D.Value(5, 1))))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(CStr(D.Value(5, 2))))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(CStr(D.Value(5, 3))))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(CStr(D.Value(5, 4))))
                .addTRow(New TextSize(8), New AlignHorizontal("left"))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                ' Second spacer in a row (rows 10 and 11). The same double spacer comes before the
                ' total, primary energy and CO2 rows, at 13/14 and 16/17.
                .addTRow(New TextSize(8), New AlignHorizontal("left"))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                ' Body row 12 carries D row 6. Its label left-aligns inside a centered row, like
                ' the other data rows.
                .addTRow(New TextSize(8), New AlignHorizontal("center"), "NARROW")
                .addTCell(New Paragraph("<b>Celková potreba energie v kWh/(m<sup>2</sup>.a):</b>", New AlignHorizontal("left")))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(CStr(D.Value(6, 1))))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(CStr(D.Value(6, 2))))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(CStr(D.Value(6, 3))))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(CStr(D.Value(6, 4))))
                .addTRow(New TextSize(8), New AlignHorizontal("left"))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTRow(New TextSize(8), New AlignHorizontal("left"))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                ' Body row 15 carries D row 7.
                .addTRow(New TextSize(8), New AlignHorizontal("center"), "NARROW")
                .addTCell(New Paragraph("<b>Primárna energia v kWh/(m<sup>2</sup>.a):</b>", New AlignHorizontal("left")))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(CStr(D.Value(7, 1))))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(CStr(D.Value(7, 2))))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(CStr(D.Value(7, 3))))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(CStr(D.Value(7, 4))))
                .addTRow(New TextSize(8), New AlignHorizontal("left"))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTRow(New TextSize(8), New AlignHorizontal("left"))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                ' The last row, index 18, carries D row 8. Its bottom edge is boundary 19, the
                ' highest horizontal index used below.
                .addTRow(New TextSize(8), New AlignHorizontal("center"), "NARROW")
                .addTCell(New Paragraph("<b>CO<sub>2</sub> emisie v kg/(m<sup>2</sup>.a):</b>", New AlignHorizontal("left")))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(CStr(D.Value(8, 1))))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(CStr(D.Value(8, 2))))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(CStr(D.Value(8, 3))))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(CStr(D.Value(8, 4))))
                ' These sixteen entries are exactly the top and bottom edges of the eight data
                ' rows: 0/1, 3/4, 5/6, 7/8, 9/10, 12/13, 15/16 and 18/19. Boundaries 2, 11, 14 and
                ' 17 get no entry. Each entry carries the value column list {2,4,6,8}. Inserting
                ' or removing any row shifts these indices, and they must be renumbered by hand.
                .addTGrid("TYPE_HORIZONTAL", 0.3, 0, New List(Of Integer)({2, 4, 6, 8}))
                .addTGrid("TYPE_HORIZONTAL", 0.3, 1, New List(Of Integer)({2, 4, 6, 8}))
                .addTGrid("TYPE_HORIZONTAL", 0.3, 3, New List(Of Integer)({2, 4, 6, 8}))
                .addTGrid("TYPE_HORIZONTAL", 0.3, 4, New List(Of Integer)({2, 4, 6, 8}))
                .addTGrid("TYPE_HORIZONTAL", 0.3, 5, New List(Of Integer)({2, 4, 6, 8}))
                .addTGrid("TYPE_HORIZONTAL", 0.3, 6, New List(Of Integer)({2, 4, 6, 8}))
                .addTGrid("TYPE_HORIZONTAL", 0.3, 7, New List(Of Integer)({2, 4, 6, 8}))
                .addTGrid("TYPE_HORIZONTAL", 0.3, 8, New List(Of Integer)({2, 4, 6, 8}))
                .addTGrid("TYPE_HORIZONTAL", 0.3, 9, New List(Of Integer)({2, 4, 6, 8}))
                .addTGrid("TYPE_HORIZONTAL", 0.3, 10, New List(Of Integer)({2, 4, 6, 8}))
                .addTGrid("TYPE_HORIZONTAL", 0.3, 12, New List(Of Integer)({2, 4, 6, 8}))
                .addTGrid("TYPE_HORIZONTAL", 0.3, 13, New List(Of Integer)({2, 4, 6, 8}))
                .addTGrid("TYPE_HORIZONTAL", 0.3, 15, New List(Of Integer)({2, 4, 6, 8}))
                .addTGrid("TYPE_HORIZONTAL", 0.3, 16, New List(Of Integer)({2, 4, 6, 8}))
                .addTGrid("TYPE_HORIZONTAL", 0.3, 18, New List(Of Integer)({2, 4, 6, 8}))
                .addTGrid("TYPE_HORIZONTAL", 0.3, 19, New List(Of Integer)({2, 4, 6, 8}))
                ' One entry for each of the ten column edges, 0 through 9, and all of them carry
                ' the same row index list. That list holds data rows 3, 5, 7, 9, 12, 15 and 18,
                ' label row 2 and spacer rows 11, 14 and 17, but not row 0. How addTGrid applies
                ' the list decides which cells get the line, and the list needs renumbering on any
                ' row change.
                .addTGrid("TYPE_VERTICAL", 0.3, 0, New List(Of Integer)({2, 3, 5, 7, 9, 11, 12, 14, 15, 17, 18}))
                .addTGrid("TYPE_VERTICAL", 0.3, 1, New List(Of Integer)({2, 3, 5, 7, 9, 11, 12, 14, 15, 17, 18}))
                .addTGrid("TYPE_VERTICAL", 0.3, 2, New List(Of Integer)({2, 3, 5, 7, 9, 11, 12, 14, 15, 17, 18}))
                .addTGrid("TYPE_VERTICAL", 0.3, 3, New List(Of Integer)({2, 3, 5, 7, 9, 11, 12, 14, 15, 17, 18}))
                .addTGrid("TYPE_VERTICAL", 0.3, 4, New List(Of Integer)({2, 3, 5, 7, 9, 11, 12, 14, 15, 17, 18}))
                .addTGrid("TYPE_VERTICAL", 0.3, 5, New List(Of Integer)({2, 3, 5, 7, 9, 11, 12, 14, 15, 17, 18}))
                .addTGrid("TYPE_VERTICAL", 0.3, 6, New List(Of Integer)({2, 3, 5, 7, 9, 11, 12, 14, 15, 17, 18}))
                .addTGrid("TYPE_VERTICAL", 0.3, 7, New List(Of Integer)({2, 3, 5, 7, 9, 11, 12, 14, 15, 17, 18}))
                .addTGrid("TYPE_VERTICAL", 0.3, 8, New List(Of Integer)({2, 3, 5, 7, 9, 11, 12, 14, 15, 17, 18}))
                .addTGrid("TYPE_VERTICAL", 0.3, 9, New List(Of Integer)({2, 3, 5, 7, 9, 11, 12, 14, 15, 17, 18}))
            End With
            ' The body is attached after the header, so __Table ends with the header and then the
            ' body. The next init discards both by assigning a new Table.
            __Table.addTBody(body)

        End Sub

    End Class
End Namespace
