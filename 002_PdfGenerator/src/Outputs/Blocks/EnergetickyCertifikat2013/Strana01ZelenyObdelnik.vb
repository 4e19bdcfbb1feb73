' Builds two table blocks of the form: a panel with the dates, signatory details and contact, and
' a ten-line list of proposed measures under a blue heading. Each init clears the inherited
' paragraphs, may add its own, and then replaces __Table with a new Table made only of TBody
' parts. Values come from D.Value(row, column), with rows numbered from 1 in each class. Every
' body in the file is 447 wide, so the two blocks line up when stacked.
Imports PdfGenerator.Outputs.Blocks

Imports PdfGenerator.Contents
Imports PdfGenerator.Dataa
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties
Imports PdfGenerator.Outputs

Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
    '-----------------------------------------------------------------------------------------
    ''' <summary>
    ''' Represents Content view
    ''' </summary>
    Public Class Strana01ZelenyObdelnikDole
        Inherits Block

        '-----------------------------------------------------------------------------------------
        Public Overrides Sub init(D As Data)
            __Paragraphs.Clear()

            addTable(D)
        End Sub

        '-----------------------------------------------------------------------------------------
        Private Sub addTable(D As Data)
            ' 95 + 126 + 100 + 126 = 447, the same total as the five-column body below and the 120
            ' + 327 table in the next class. No addTGrid calls are made anywhere in this class.
            __Table = New Table
            Dim B As TBody = New TBody
            B.addTColumn(95)
            B.addTColumn(126)
            B.addTColumn(100)
            B.addTColumn(126)
            ' The issue date and the validity limit both come from row 1 of D, as fields 1 and 2.
            B.addTRow(New TextSize(9), New AlignHorizontal("left"), "NARROW")
            B.addTCell(New Paragraph("<b>Dátum vyhotovenia:</b>"))
            B.addTCell(New TextBox(D.Value(1, 1), 10))
            B.addTCell(New Paragraph("<b>Platnosť najviac do:</b>", New AlignHorizontal("right")))
            B.addTCell(New TextBox(D.Value(1, 2), 10))
            __Table.addTBody(B)

            ' Of the five columns, 23 + 94 + 23 make the 140-wide label area that MergeColumns(3)
            ' spans. The 227 column holds the value and the 80 column is on the right.
            B = New TBody
            B.addTColumn(23)
            B.addTColumn(94)
            B.addTColumn(23)
            B.addTColumn(227)
            B.addTColumn(80)
            B.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            B.addTCell(New Paragraph("Meno a priezvisko oprávnenej osoby:"), New MergeColumns(3))
            B.addTCell(New TextBox(D.Value(2, 1), 10))
            ' Each row has to fill all five columns: the merged label (3), the value and this
            ' empty cell. Without the empty cell the row would be one cell short.
            B.addTCell(New Paragraph(""))
            B.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            B.addTCell(New Paragraph("Obchodné meno a sídlo:"), New MergeColumns(3))
            B.addTCell(New TextBox(D.Value(3, 1), 10))
            B.addTCell(New Paragraph(""))
            B.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            ' This row splits the label area into 23 label, 94 value and 23 label, with the second
            ' value in 227. With the trailing empty cell it is still five cells.
            B.addTCell(New Paragraph("IČO:"))
            B.addTCell(New TextBox(D.Value(4, 1), 10))
            B.addTCell(New Paragraph("DIČ:"))
            B.addTCell(New TextBox(D.Value(4, 2), 10))
            B.addTCell(New Paragraph(""))
            B.addTRow(New TextSize(8), New AlignHorizontal("left"), "NARROW")
            B.addTCell(New Paragraph("Kontakt:"), New MergeColumns(3))
            B.addTCell(New TextBox(D.Value(5, 1), 10))
            ' The last row puts the signature caption in the 80 column, where the earlier rows
            ' have empty cells.
            B.addTCell(New Paragraph("Podpis a pečiatka", New AlignHorizontal("center")))
            __Table.addTBody(B)
        End Sub

    End Class

    '-----------------------------------------------------------------------------------------
    ''' <summary>
    ''' Represents Content view
    ''' </summary>
    Public Class Strana01ZelenyObdelnikNavrhOpatreniNaZlepsenie
        Inherits Block

        '-----------------------------------------------------------------------------------------
        Public Overrides Sub init(D As Data)
            __Paragraphs.Clear()
            ' The heading paragraph is added before the table is built. addParagraphs reads
            ' nothing from D.
            addParagraphs(D)
            addTable(D)
        End Sub

        '-----------------------------------------------------------------------------------------
        Private Sub addParagraphs(D As Data)
            __Paragraphs.Add(New Paragraph("<b>Návrh opatrení na zlepšenie energetickej hospodárnosti budovy:</b>", _
                                           New TextSize(8), New AlignHorizontal("left"), New ColorFore("#0573B8")))
        End Sub

        '-----------------------------------------------------------------------------------------
        Private Sub addTable(D As Data)
            __Table = New Table
            Dim B As TBody = New TBody
            B.addTColumn(106 + 14)
            B.addTColumn(327)
            ' All ten rows repeat the same grey background, so a new row needs it too or it will
            ' stand out. Each value is field 1 of rows 1 to 10 of D.
            B.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#B6BABC"), "NARROW")
            B.addTCell(New Paragraph("<b>Obvodový plášť:</b>"))
            B.addTCell(New TextBox(D.Value(1, 1), 10))
            B.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#B6BABC"), "NARROW")
            B.addTCell(New Paragraph("<b>Strecha:</b>"))
            B.addTCell(New TextBox(D.Value(2, 1), 10))
            B.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#B6BABC"), "NARROW")
            B.addTCell(New Paragraph("<b>Podlaha:</b>"))
            B.addTCell(New TextBox(D.Value(3, 1), 10))
            B.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#B6BABC"), "NARROW")
            B.addTCell(New Paragraph("<b>Otvorové konštrukcie:</b>"))
            B.addTCell(New TextBox(D.Value(4, 1), 10))
            B.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#B6BABC"), "NARROW")
            B.addTCell(New Paragraph("<b>Vykurovanie:</b>"))
            B.addTCell(New TextBox(D.Value(5, 1), 10))
            B.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#B6BABC"), "NARROW")
            B.addTCell(New Paragraph("<b>Príprava teplej vody:</b>"))
            B.addTCell(New TextBox(D.Value(6, 1), 10))
            B.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#B6BABC"), "NARROW")
            B.addTCell(New Paragraph("<b>Chladenie/vetranie:</b>"))
            B.addTCell(New TextBox(D.Value(7, 1), 10))
            B.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#B6BABC"), "NARROW")
            B.addTCell(New Paragraph("<b>Osvetlenie:</b>"))
            B.addTCell(New TextBox(D.Value(8, 1), 10))
            B.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#B6BABC"), "NARROW")
            B.addTCell(New Paragraph("<b>Obnoviteľné zdroje energie:</b>"))
            B.addTCell(New TextBox(D.Value(9, 1), 10))
            B.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#B6BABC"), "NARROW")
            B.addTCell(New Paragraph("<b>Iné:</b>"))
            B.addTCell(New TextBox(D.Value(10, 1), 10))
            ' White inner lines on the grey row background show as gaps between the cells, not as
            ' dark rules.
            B.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#FFFFFF"))
            B.addTGrid("TYPE_VERTICAL", 0, 1, New ColorGrid("#FFFFFF"))
            __Table.addTBody(B)
        End Sub

    End Class

End Namespace
