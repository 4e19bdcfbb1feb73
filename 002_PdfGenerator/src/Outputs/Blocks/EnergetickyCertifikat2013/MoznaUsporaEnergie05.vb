' Builds a table of proposed energy-saving measures: a shaded two-column header, then a body in
' which each building element or system gets a content row followed by a spacer row. A content row
' pairs the data text with a fixed colored class badge, and a marker cell is filled only for the
' class that equals data row 11. Data rows 1 to 10 (column 1) feed the measure text boxes, and row
' 12 supplies the payback figure shown in years. init clears the paragraph list and builds only
' the table, replacing __Table on every call.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
    Public Class MoznaUsporaEnergie05
        Inherits Block

        ''' <summary>
        ''' The paragraph list is cleared even though this block adds no paragraphs, so paragraphs
        ''' left from an earlier init on the same instance are not carried over.
        ''' </summary>
        Public Overrides Sub init(D As Data)
            '_PARAGRAPHS
            __Paragraphs.Clear()

            '_TABLE
            addTable(D)
        End Sub

        Private Sub addTable(D As Data)
            __Table = New Table

            Dim __THeader As New THeader

            ' The header widths match the body column sums: 100 + 234 = 334 for label and text,
            ' and 67 + 13 + 67 = 147 for badge, gap and marker. Both sections therefore total 481,
            ' so widths must be changed in both places together.
            __THeader.addTColumn(334)
            __THeader.addTColumn(147)

            __THeader.addTRow(New TextSize(9), New AlignHorizontal("center"), New ColorBack("#B7BBBD"), "NARROW")
            __THeader.addTCell(New Paragraph("<b>Navrhované opatrenia:</b>", New AlignHorizontal("left")))
            __THeader.addTCell(New Paragraph("<b>Globálny ukazovateľ po<br>realizácii navrhovaných opatrení</b>"))

            __THeader.addTGrid("TYPE_INNER", 0.3)
            __THeader.addTGrid("TYPE_OUTER", 0.3)
            __Table.addTHeader(__THeader)

            Dim __TBody As New TBody
            ' Every body row fills all five columns. Full rows add five cells, and the last two
            ' content rows use merged cells whose spans still total five: 2 + 3 and 3 + 2.
            With __TBody
                .addTColumn(100)
                .addTColumn(234)
                .addTColumn(67)
                .addTColumn(13)
                .addTColumn(67)

                ' Each measure takes a pair of rows: a content row with label, data text box,
                ' class badge, empty gap cell and marker cell, then a spacer row. Badges run A0,
                ' A1, B, C, D, E, F, G while the text comes from data rows 1 to 8 in the same
                ' order, so inserting a measure means renumbering every later D.Value row.
                .addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#CFD1D1"), "NARROW")
                .addTCell(New Paragraph("Obvodový plášť:", New AlignHorizontal("left")))
                ' The text box shows column 1 of data row 1. The same left alignment and the value
                ' 10 are passed for every measure text box.
                .addTCell(New TextBox(D.Value(1, 1), New AlignHorizontal("left"), 10))
                .addTCell(New Paragraph("<b>A0</b>"), New ColorBack("#1F976F"))
                .addTCell(New Paragraph(""))
                ' The marker shows the row-11 value in white on blue only when it equals this
                ' row's class literal. For example, "B" leaves this cell empty and fills the
                ' Podlaha row instead. Because each row tests a different literal, at most one
                ' marker is filled, and an empty or unmatched value leaves every marker blank.
                If D.Value(11, 1) = "A0" Then
                    .addTCell(New Paragraph(D.Value(11, 1), New ColorFore("#FFFFFF")), New ColorBack("#0073B8"))
                Else
                    ' The empty paragraph keeps the cell count at five, so the row's columns stay
                    ' aligned.
                    .addTCell(New Paragraph(""))
                End If
                ' Spacer row: only the badge, gap and marker cells get the #CFD1D1 shade, and the
                ' label and text columns stay unshaded.
                .addTRow(New TextSize(8), New AlignHorizontal("center"), "NARROW")
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""), New ColorBack("#CFD1D1"))
                .addTCell(New Paragraph(""), New ColorBack("#CFD1D1"))
                .addTCell(New Paragraph(""), New ColorBack("#CFD1D1"))

                .addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#CFD1D1"), "NARROW")
                .addTCell(New Paragraph("Strecha:", New AlignHorizontal("left")))
                .addTCell(New TextBox(D.Value(2, 1), New AlignHorizontal("left"), 10))
                .addTCell(New Paragraph("<b>A1</b>"), New ColorBack("#1F976F"))
                .addTCell(New Paragraph(""))
                If D.Value(11, 1) = "A1" Then
                    .addTCell(New Paragraph(D.Value(11, 1), New ColorFore("#FFFFFF")), New ColorBack("#0073B8"))
                Else
                    .addTCell(New Paragraph(""))
                End If
                .addTRow(New TextSize(8), New AlignHorizontal("center"), "NARROW")
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""), New ColorBack("#CFD1D1"))
                .addTCell(New Paragraph(""), New ColorBack("#CFD1D1"))
                .addTCell(New Paragraph(""), New ColorBack("#CFD1D1"))

                .addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#CFD1D1"), "NARROW")
                .addTCell(New Paragraph("Podlaha:", New AlignHorizontal("left")))
                .addTCell(New TextBox(D.Value(3, 1), New AlignHorizontal("left"), 10))
                .addTCell(New Paragraph("<b>B</b>"), New ColorBack("#87C548"))
                .addTCell(New Paragraph(""))
                If D.Value(11, 1) = "B" Then
                    .addTCell(New Paragraph(D.Value(11, 1), New ColorFore("#FFFFFF")), New ColorBack("#0073B8"))
                Else
                    .addTCell(New Paragraph(""))
                End If
                .addTRow(New TextSize(8), New AlignHorizontal("center"), "NARROW")
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""), New ColorBack("#CFD1D1"))
                .addTCell(New Paragraph(""), New ColorBack("#CFD1D1"))
                .addTCell(New Paragraph(""), New ColorBack("#CFD1D1"))

                .addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#CFD1D1"), "NARROW")
                .addTCell(New Paragraph("Otvorové konštrukcie:", New AlignHorizontal("left")))
                .addTCell(New TextBox(D.Value(4, 1), New AlignHorizontal("left"), 10))
                .addTCell(New Paragraph("<b>C</b>"), New ColorBack("#BEE0BF"))
                .addTCell(New Paragraph(""))
                If D.Value(11, 1) = "C" Then
                    .addTCell(New Paragraph(D.Value(11, 1), New ColorFore("#FFFFFF")), New ColorBack("#0073B8"))
                Else
                    .addTCell(New Paragraph(""))
                End If
                .addTRow(New TextSize(8), New AlignHorizontal("center"), "NARROW")
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""), New ColorBack("#CFD1D1"))
                .addTCell(New Paragraph(""), New ColorBack("#CFD1D1"))
                .addTCell(New Paragraph(""), New ColorBack("#CFD1D1"))

                .addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#CFD1D1"))
                .addTCell(New Paragraph("Vykurovanie:", New AlignHorizontal("left")))
                .addTCell(New TextBox(D.Value(5, 1), New AlignHorizontal("left"), 10))
                .addTCell(New Paragraph("<b>D</b>"), New ColorBack("#FDC597"))
                .addTCell(New Paragraph(""))
                If D.Value(11, 1) = "D" Then
                    .addTCell(New Paragraph(D.Value(11, 1), New ColorFore("#FFFFFF")), New ColorBack("#0073B8"))
                Else
                    .addTCell(New Paragraph(""))
                End If
                .addTRow(New TextSize(8), New AlignHorizontal("center"), "NARROW")
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""), New ColorBack("#CFD1D1"))
                .addTCell(New Paragraph(""), New ColorBack("#CFD1D1"))
                .addTCell(New Paragraph(""), New ColorBack("#CFD1D1"))

                .addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#CFD1D1"))
                .addTCell(New Paragraph("Príprava teplej vody:", New AlignHorizontal("left")))
                .addTCell(New TextBox(D.Value(6, 1), New AlignHorizontal("left"), 10))
                .addTCell(New Paragraph("<b>E</b>"), New ColorBack("#F3C538"))
                .addTCell(New Paragraph(""))
                If D.Value(11, 1) = "E" Then
                    .addTCell(New Paragraph(D.Value(11, 1), New ColorFore("#FFFFFF")), New ColorBack("#0073B8"))
                Else
                    .addTCell(New Paragraph(""))
                End If
                .addTRow(New TextSize(8), New AlignHorizontal("center"), "NARROW")
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""), New ColorBack("#CFD1D1"))
                .addTCell(New Paragraph(""), New ColorBack("#CFD1D1"))
                .addTCell(New Paragraph(""), New ColorBack("#CFD1D1"))

                .addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#CFD1D1"))
                .addTCell(New Paragraph("Chladenie/vetranie:", New AlignHorizontal("left")))
                .addTCell(New TextBox(D.Value(7, 1), New AlignHorizontal("left"), 10))
                .addTCell(New Paragraph("<b>F</b>"), New ColorBack("#F89933"))
                .addTCell(New Paragraph(""))
                If D.Value(11, 1) = "F" Then
                    .addTCell(New Paragraph(D.Value(11, 1), New ColorFore("#FFFFFF")), New ColorBack("#0073B8"))
                Else
                    .addTCell(New Paragraph(""))
                End If
                .addTRow(New TextSize(8), New AlignHorizontal("center"), "NARROW")
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""), New ColorBack("#CFD1D1"))
                .addTCell(New Paragraph(""), New ColorBack("#CFD1D1"))
                .addTCell(New Paragraph(""), New ColorBack("#CFD1D1"))

                .addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#CFD1D1"), "NARROW")
                .addTCell(New Paragraph("Osvetlenie:", New AlignHorizontal("left")))
                .addTCell(New TextBox(D.Value(8, 1), New AlignHorizontal("left"), 10))
                .addTCell(New Paragraph("<b>G</b>"), New ColorBack("#F36F33"))
                .addTCell(New Paragraph(""))
                If D.Value(11, 1) = "G" Then
                    .addTCell(New Paragraph(D.Value(11, 1), New ColorFore("#FFFFFF")), New ColorBack("#0073B8"))
                Else
                    .addTCell(New Paragraph(""))
                End If
                ' Unlike the earlier spacer rows, the spacer after G has no shaded cells.
                .addTRow(New TextSize(8), New AlignHorizontal("center"), "NARROW")
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))

                ' The renewable-source row keeps the label and text layout but has no badge. Its
                ' text comes from data row 9.
                .addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#CFD1D1"), "NARROW")
                .addTCell(New Paragraph("Obnoviteľný zdroj energie:", New AlignHorizontal("left")))
                .addTCell(New TextBox(D.Value(9, 1), New AlignHorizontal("left"), 10))
                ' MergeColumns(3) makes the payback caption span the badge, gap and marker
                ' columns, so this row adds only three cells.
                .addTCell(New Paragraph("<b>Orientačná návratosť investícií</b>"), New MergeColumns(3))
                .addTRow(New TextSize(8), New AlignHorizontal("center"), "NARROW")
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph(""), New ColorBack("#CFD1D1"))
                .addTCell(New Paragraph(""), New ColorBack("#CFD1D1"))
                .addTCell(New Paragraph(""), New ColorBack("#CFD1D1"))

                .addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#CFD1D1"), "NARROW")
                .addTCell(New Paragraph("Iné:", New AlignHorizontal("left")))
                ' Data row 10 fills the "other" measure. Data row 11 is never printed here; it
                ' only drives the marker cells above.
                .addTCell(New TextBox(D.Value(10, 1), New AlignHorizontal("left"), 10))
                ' The payback figure from data row 12 sits in the 67-wide badge column. The unit
                ' label to its right spans the remaining gap and marker columns (13 + 67) through
                ' MergeColumns(2).
                .addTCell(New TextBox(D.Value(12, 1), 10))
                .addTCell(New Paragraph("rokov", New AlignHorizontal("left")), New MergeColumns(2))

                ' The grid calls pass fixed numeric positions and the column list {1, 2}. These
                ' numbers are not derived from the rows added above, so check them whenever rows
                ' are added or removed.
                .addTGrid("TYPE_HORIZONTAL", 0.3, 15, New List(Of Integer)(New Integer() {1, 2}))
                .addTGrid("TYPE_HORIZONTAL", 0.3, 16, New List(Of Integer)(New Integer() {1, 2}))
                .addTGrid("TYPE_VERTICAL", 0.3, 2)
                .addTGrid("TYPE_OUTER", 0.3)
            End With
            ' The body is attached after the header, using the same __Table instance created at
            ' the start of this method.
            __Table.addTBody(__TBody)
        End Sub

    End Class
End Namespace
