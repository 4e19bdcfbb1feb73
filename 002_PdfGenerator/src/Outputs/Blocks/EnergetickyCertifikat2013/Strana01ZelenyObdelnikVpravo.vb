' Builds the block's content from the data object D. It fills the inherited paragraph list with
' nine class labels, then replaces the inherited table with a 24-row, three-column table. In that
' table the category codes in D.Value(1, 1) and D.Value(1, 2) highlight matching class rows in the
' second and third columns. It also prints two checkbox values and four plain values from D. init
' must run first, since nothing else here fills __Paragraphs or __Table.
Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
''' <summary>
''' Block subclass whose content is rebuilt on every init call: __Paragraphs is cleared and
''' refilled, and __Table is replaced by a freshly built table.
''' </summary>
Public Class Strana01ZelenyObdelnikVpravo
    Inherits Block
    ''' <summary>
    ''' Clearing first keeps repeated init calls from stacking duplicate labels. addTable needs no
    ''' matching clear because it assigns a new Table object instead of appending to the old one.
    ''' </summary>
    Public Overrides Sub init(D As PdfGenerator.Dataa.Data)
        MyBase.__Paragraphs.Clear()
        Call addParagraphs(D)

        Call addTable(D)
    End Sub

    ''' <summary>
    ''' Adds nine size-9, left-aligned labels in a fixed order: A0/A1/A, B, italic R with subscript
    ''' r, C, D, italic R with subscript s, E, F, G. The two R labels sit between class letters, so
    ''' reordering these calls changes the sequence of labels. D is not read here.
    ''' </summary>
    Private Sub addParagraphs(D As PdfGenerator.Dataa.Data)
        MyBase.__Paragraphs.Add(New Contents.Paragraph("<b>A0 / A1 / A</b>", New Properties.TextSize(9), New Properties.AlignHorizontal("left")))
        MyBase.__Paragraphs.Add(New Contents.Paragraph("<b>B</b>", New Properties.TextSize(9), New Properties.AlignHorizontal("left")))
        MyBase.__Paragraphs.Add(New Contents.Paragraph("<i>R</i><sub>r</sub>", New Properties.TextSize(9), New Properties.AlignHorizontal("left")))
        MyBase.__Paragraphs.Add(New Contents.Paragraph("<b>C</b>", New Properties.TextSize(9), New Properties.AlignHorizontal("left")))
        MyBase.__Paragraphs.Add(New Contents.Paragraph("<b>D</b>", New Properties.TextSize(9), New Properties.AlignHorizontal("left")))
        MyBase.__Paragraphs.Add(New Contents.Paragraph("<i>R</i><sub>s</sub>", New Properties.TextSize(9), New Properties.AlignHorizontal("left")))
        MyBase.__Paragraphs.Add(New Contents.Paragraph("<b>E</b>", New Properties.TextSize(9), New Properties.AlignHorizontal("left")))
        MyBase.__Paragraphs.Add(New Contents.Paragraph("<b>F</b>", New Properties.TextSize(9), New Properties.AlignHorizontal("left")))
        MyBase.__Paragraphs.Add(New Contents.Paragraph("<b>G</b>", New Properties.TextSize(9), New Properties.AlignHorizontal("left")))
    End Sub

    ''' <summary>
    ''' Builds a single TBody with three columns and 24 rows, added top to bottom. Most rows receive
    ''' exactly three cells. The two checkbox rows receive two, with the second cell merged across
    ''' both value columns. The grid indexes at the end depend on this row order.
    ''' </summary>
    Private Sub addTable(D As PdfGenerator.Dataa.Data)
        MyBase.__Table = New Contents.Tables.Table()
        Dim c As New Contents.Tables.TBody()
        With c

            'definice modelu tabulky

            'sloupce
            .addTColumn(133)
            ' Column widths are 133, 51 and 51, 235 in total. The wide first column holds labels.
            ' The second column shows values taken from D.Value(n, 1) and the third from
            ' D.Value(n, 2).
            .addTColumn(51)
            .addTColumn(51)

            'radky
            .addTRow(New Properties.TextSize(7), New Properties.AlignHorizontal("center"), New Properties.AlignVertical("top"))
            ' The row sets text size 7 and top alignment, but this first cell overrides them with
            ' size 9 and left alignment. The other two header cells keep size 7 and use <br> to
            ' break onto three lines.
            .addTCell(New Contents.Paragraph("<b>Kategória budovy:</b>", New Properties.TextSize(9), New Properties.AlignHorizontal("left")))
            .addTCell(New Contents.Paragraph("Celková<br>potreba<br>energie"))
            .addTCell(New Contents.Paragraph("Primárna<br>energia"))
            ' The extra "NARROW" argument is passed through to addTRow unchanged. Further down it
            ' marks every empty spacer row placed between class rows.
            .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"), "NARROW")
            .addTCell(New Contents.Paragraph("<b>Globáľny ukazovateľ:</b>", New Properties.AlignHorizontal("left")))
            ' The global-indicator cells are always empty here; no value from D is written into
            ' them.
            .addTCell(New Contents.Paragraph(""))
            .addTCell(New Contents.Paragraph(""))
            .addTRow(New Properties.TextSize(6), New Properties.AlignHorizontal("center"), "NARROW")
            .addTCell(New Contents.Paragraph("<b>Primárna energia</b>", New Properties.TextSize(8), New Properties.AlignHorizontal("left")))
            .addTCell(New Contents.Paragraph("kWh/(m<sup>2</sup>.a)"))
            .addTCell(New Contents.Paragraph("kWh/(m<sup>2</sup>.a)"))

            .addTRow(New Properties.TextSize(6), New Properties.AlignHorizontal("center"))
            .addTCell(New Contents.Paragraph("Nízká potreba energie", New Properties.AlignHorizontal("left")))
            .addTCell(New Contents.Paragraph(""))
            .addTCell(New Contents.Paragraph(""))

            .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), "NARROW")
            .addTCell(New Contents.Paragraph(""))
            .addTCell(New Contents.Paragraph(""))
            .addTCell(New Contents.Paragraph(""))

            .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))
            .addTCell(New Contents.Paragraph("x", New Properties.AlignHorizontal("left")))
            ' Highlights the A row only when the code exactly equals "A0", "A1" or "A". The cell
            ' then shows that code bold in white on a #0073B8 background; otherwise the cell is
            ' empty. For example, D.Value(1, 1) = "A1" puts A1 here, while the same column stays
            ' empty in rows B to G. Or is not short-circuiting, so all three comparisons run.
            If D.Value(1, 1) = "A0" Or D.Value(1, 1) = "A1" Or D.Value(1, 1) = "A" Then
                .addTCell(New Contents.Paragraph("<b>" + D.Value(1, 1) + "</b>", New Properties.ColorFore("#FFFFFF")), New Properties.ColorBack("#0073B8"))
            Else
                .addTCell(New Contents.Paragraph(""))
            End If
            ' The third column is tested on its own against D.Value(1, 2). For example, (1, 1) =
            ' "A" and (1, 2) = "C" highlight A in column two and C in column three of a different
            ' row.
            If D.Value(1, 2) = "A0" Or D.Value(1, 2) = "A1" Or D.Value(1, 2) = "A" Then
                .addTCell(New Contents.Paragraph("<b>" + D.Value(1, 2) + "</b>", New Properties.ColorFore("#FFFFFF")), New Properties.ColorBack("#0073B8"))
            Else
                .addTCell(New Contents.Paragraph(""))
            End If

            ' Each spacer is an empty three-cell row with text size 10 and the NARROW tag. One
            ' sits between every pair of class rows, and one each after the last class row.
            .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), "NARROW")
            .addTCell(New Contents.Paragraph(""))
            .addTCell(New Contents.Paragraph(""))
            .addTCell(New Contents.Paragraph(""))

            .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))
            .addTCell(New Contents.Paragraph("x", New Properties.AlignHorizontal("left")))
            ' From row B on, each class row matches a single exact letter. A code matching none of
            ' the seven rows, such as "" or "H", leaves that column blank in every class row. A
            ' lower-case "b" fails to match under the default binary string comparison.
            If D.Value(1, 1) = "B" Then
                .addTCell(New Contents.Paragraph("<b>" + D.Value(1, 1) + "</b>", New Properties.ColorFore("#FFFFFF")), New Properties.ColorBack("#0073B8"))
            Else
                .addTCell(New Contents.Paragraph(""))
            End If
            If D.Value(1, 2) = "B" Then
                .addTCell(New Contents.Paragraph("<b>" + D.Value(1, 2) + "</b>", New Properties.ColorFore("#FFFFFF")), New Properties.ColorBack("#0073B8"))
            Else
                .addTCell(New Contents.Paragraph(""))
            End If

            .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), "NARROW")
            .addTCell(New Contents.Paragraph(""))
            .addTCell(New Contents.Paragraph(""))
            .addTCell(New Contents.Paragraph(""))

            .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))
            .addTCell(New Contents.Paragraph("x", New Properties.AlignHorizontal("left")))
            ' Same two-column pattern for C; the highlighted cell shows D's own string, so it
            ' matches the literal.
            If D.Value(1, 1) = "C" Then
                .addTCell(New Contents.Paragraph("<b>" + D.Value(1, 1) + "</b>", New Properties.ColorFore("#FFFFFF")), New Properties.ColorBack("#0073B8"))
            Else
                .addTCell(New Contents.Paragraph(""))
            End If
            If D.Value(1, 2) = "C" Then
                .addTCell(New Contents.Paragraph("<b>" + D.Value(1, 2) + "</b>", New Properties.ColorFore("#FFFFFF")), New Properties.ColorBack("#0073B8"))
            Else
                .addTCell(New Contents.Paragraph(""))
            End If

            .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), "NARROW")
            .addTCell(New Contents.Paragraph(""))
            .addTCell(New Contents.Paragraph(""))
            .addTCell(New Contents.Paragraph(""))

            .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))
            .addTCell(New Contents.Paragraph("x", New Properties.AlignHorizontal("left")))
            ' Same pattern for D. Only one row per column can light up, because each code is
            ' compared for equality against distinct literals.
            If D.Value(1, 1) = "D" Then
                .addTCell(New Contents.Paragraph("<b>" + D.Value(1, 1) + "</b>", New Properties.ColorFore("#FFFFFF")), New Properties.ColorBack("#0073B8"))
            Else
                .addTCell(New Contents.Paragraph(""))
            End If
            If D.Value(1, 2) = "D" Then
                .addTCell(New Contents.Paragraph("<b>" + D.Value(1, 2) + "</b>", New Properties.ColorFore("#FFFFFF")), New Properties.ColorBack("#0073B8"))
            Else
                .addTCell(New Contents.Paragraph(""))
            End If

            .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), "NARROW")
            .addTCell(New Contents.Paragraph(""))
            .addTCell(New Contents.Paragraph(""))
            .addTCell(New Contents.Paragraph(""))

            .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))
            .addTCell(New Contents.Paragraph("x", New Properties.AlignHorizontal("left")))
            ' Same pattern for E.
            If D.Value(1, 1) = "E" Then
                .addTCell(New Contents.Paragraph("<b>" + D.Value(1, 1) + "</b>", New Properties.ColorFore("#FFFFFF")), New Properties.ColorBack("#0073B8"))
            Else
                .addTCell(New Contents.Paragraph(""))
            End If
            If D.Value(1, 2) = "E" Then
                .addTCell(New Contents.Paragraph("<b>" + D.Value(1, 2) + "</b>", New Properties.ColorFore("#FFFFFF")), New Properties.ColorBack("#0073B8"))
            Else
                .addTCell(New Contents.Paragraph(""))
            End If

            .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), "NARROW")
            .addTCell(New Contents.Paragraph(""))
            .addTCell(New Contents.Paragraph(""))
            .addTCell(New Contents.Paragraph(""))

            .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))
            .addTCell(New Contents.Paragraph("x", New Properties.AlignHorizontal("left")))
            ' Same pattern for F.
            If D.Value(1, 1) = "F" Then
                .addTCell(New Contents.Paragraph("<b>" + D.Value(1, 1) + "</b>", New Properties.ColorFore("#FFFFFF")), New Properties.ColorBack("#0073B8"))
            Else
                .addTCell(New Contents.Paragraph(""))
            End If
            If D.Value(1, 2) = "F" Then
                .addTCell(New Contents.Paragraph("<b>" + D.Value(1, 2) + "</b>", New Properties.ColorFore("#FFFFFF")), New Properties.ColorBack("#0073B8"))
            Else
                .addTCell(New Contents.Paragraph(""))
            End If

            .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), "NARROW")
            .addTCell(New Contents.Paragraph(""))
            .addTCell(New Contents.Paragraph(""))
            .addTCell(New Contents.Paragraph(""))

            .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))
            .addTCell(New Contents.Paragraph("x", New Properties.AlignHorizontal("left")))
            ' Same pattern for G, the last class row before the closing spacer.
            If D.Value(1, 1) = "G" Then
                .addTCell(New Contents.Paragraph("<b>" + D.Value(1, 1) + "</b>", New Properties.ColorFore("#FFFFFF")), New Properties.ColorBack("#0073B8"))
            Else
                .addTCell(New Contents.Paragraph(""))
            End If
            If D.Value(1, 2) = "G" Then
                .addTCell(New Contents.Paragraph("<b>" + D.Value(1, 2) + "</b>", New Properties.ColorFore("#FFFFFF")), New Properties.ColorBack("#0073B8"))
            Else
                .addTCell(New Contents.Paragraph(""))
            End If

            .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), "NARROW")
            .addTCell(New Contents.Paragraph(""))
            .addTCell(New Contents.Paragraph(""))
            .addTCell(New Contents.Paragraph(""))

            .addTRow(New Properties.TextSize(6), New Properties.AlignHorizontal("center"))
            ' Text label closing the scale opposite the low-energy label above the class rows;
            ' both value cells are empty.
            .addTCell(New Contents.Paragraph("Vysoká potreba energie", New Properties.AlignHorizontal("left")))
            .addTCell(New Contents.Paragraph(""))
            .addTCell(New Contents.Paragraph(""))

            .addTRow(New Properties.TextSize(6), New Properties.AlignHorizontal("center"))
            .addTCell(New Contents.Paragraph("Normalizované hodnotenie:", New Properties.AlignHorizontal("left")))
            ' Passes D.Value(2, 1) and 11 straight to CheckBox; how the box is drawn is decided
            ' there. MergeColumns(2) makes this one cell span both value columns, so only two
            ' cells are added to this row.
            .addTCell(New Contents.CheckBox(D.Value(2, 1), 11), New Properties.MergeColumns(2))

            .addTRow(New Properties.TextSize(6), New Properties.AlignHorizontal("center"))
            .addTCell(New Contents.Paragraph("Prevádzkové hodnotenie:", New Properties.AlignHorizontal("left")))
            ' Same layout as the row above, reading D.Value(3, 1).
            .addTCell(New Contents.CheckBox(D.Value(3, 1), 11), New Properties.MergeColumns(2))

            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"))
            .addTCell(New Contents.Paragraph("<b>Minimálna požiadavka <i>R</i><sub>r</sub></b>", New Properties.AlignHorizontal("left")))
            ' Prints D.Value(4, 1) and D.Value(4, 2) as given, with no formatting or unit added.
            ' This puts the R subscript r values under the same columns as the highlighted class
            ' codes.
            .addTCell(New Contents.Paragraph(D.Value(4, 1)))
            .addTCell(New Contents.Paragraph(D.Value(4, 2)))

            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"))
            .addTCell(New Contents.Paragraph("<b>Typická budova <i>R</i><sub>s</sub></b>", New Properties.AlignHorizontal("left")))
            ' Same for D.Value(5, 1) and D.Value(5, 2) in the R subscript s row.
            .addTCell(New Contents.Paragraph(D.Value(5, 1)))
            .addTCell(New Contents.Paragraph(D.Value(5, 2)))

            'mrizky
            '> vodorovne
            .addTGrid("TYPE_HORIZONTAL", 0.3, 1)

            .addTGrid("TYPE_HORIZONTAL", 0.3, 3)
            .addTGrid("TYPE_HORIZONTAL", 0.3, 20)
            .addTGrid("TYPE_HORIZONTAL", 0.3, 21)
            .addTGrid("TYPE_HORIZONTAL", 0.3, 22)
            .addTGrid("TYPE_HORIZONTAL", 0.3, 23)

            '> svisle
            .addTGrid("TYPE_VERTICAL", 0.3, 1)
            ' Vertical rules at 1 and 2 match the two inner boundaries of the three columns. A
            ' column added in the definitions above would need another index here.
            .addTGrid("TYPE_VERTICAL", 0.3, 2)

            '> kolem
            .addTGrid("TYPE_OUTER", 1.3)

        End With
        ' The finished body is attached only after every row, cell and grid is defined, and it
        ' becomes the single body of the new table.
        MyBase.__Table.addTBody(c)
    End Sub
End Class
End Namespace
