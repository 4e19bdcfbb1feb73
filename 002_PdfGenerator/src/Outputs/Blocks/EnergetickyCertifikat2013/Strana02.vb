' Builds two blocks of a PDF page. Each block fills its inherited paragraph list and table from a
' Dataa.Data grid, read by row and column. The left block adds a bold heading and a seven-row
' scale from A to G. Each scale row shows a lower and an upper bound, plus a highlighted rating
' cell when the data names that row's class. The right block has no heading and shows three label
' and value rows. In both blocks init must run before the contents are used, and each call
' rebuilds them from scratch.
Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
''' <summary>
''' Left block: a heading plus a class scale table. It reads rows 1 to 7 of D, using columns 1 and 2
''' as bounds and column 3 as the class letter.
''' </summary>
Public Class Strana02CelkovaPotrebaEnergieBudovyVlevo
    Inherits Block
    Public Overrides Sub init(ByVal D As Dataa.Data)
        ' Clearing first stops repeated init calls from stacking a second heading on the first.
        ' The table needs no clearing because addTable assigns a new one.
        Me.__Paragraphs.Clear()
        'ADD PARAGRAPHS FIRST
        Me.addParagraphs(D)
        'ADD CONTENTS
        Me.addTable(D)
    End Sub
    Private Sub addParagraphs(ByVal D As Dataa.Data)
        ' This is the block's only paragraph, printed as a 10 pt bold left-aligned title above the
        ' table.
        Me.__Paragraphs.Add(New Contents.Paragraph("<b>Celková potreba energie budovy</b>", New Properties.TextSize(10), New Properties.AlignHorizontal("left")))
    End Sub
    Private Sub addTable(ByVal D As Dataa.Data)
        ' A new Table replaces any earlier one, so calling init again discards the previous header
        ' and rows.
        Me.__Table = New Contents.Tables.Table
        'HEADER
        Dim THead As New Contents.Tables.THeader
        With THead
            ' Header widths 71, 55 and 52 sum to 178, the same total as the body's 71, 25, 5, 25
            ' and 52. The 55 column matches the body's three bound columns (25 + 5 + 25).
            .addTColumn(71.0)
            .addTColumn(55.0)
            .addTColumn(52.0)
            ' This single grey header row takes its three cells in column order after the row
            ' call.
            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#B7BBBD"), "NARROW")
            .addTCell(New Contents.Paragraph("Energetická trieda"))
            .addTCell(New Contents.Paragraph("kWh/(m<sup>2</sup>.a)"))
            .addTCell(New Contents.Paragraph("<b>Hodnotenie</b>"))

            .addTGrid("TYPE_INNER", 0.3)
            .addTGrid("TYPE_OUTER", 0.3)
        End With
        Me.__Table.addTHeader(THead)

        'BODY
        Dim TBody As New Contents.Tables.TBody
        With TBody
            ' Five columns: class letter, lower bound, separator symbol, upper bound and rating.
            ' Each row below adds exactly five cells, so cells stay aligned with these columns.
            .addTColumn(71.0)
            .addTColumn(25.0)
            .addTColumn(5.0)
            .addTColumn(25.0)
            .addTColumn(52.0)
            ' Row A is the first of seven rows built the same way; only the letter, background
            ' colour, separator and data row index change. Row r of D (A is 1, G is 7) supplies
            ' the bounds in columns 1 and 2 and the rating letter in column 3.
            .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), "NARROWER")
            .addTCell(New Contents.Paragraph("<b>A</b>"), New Properties.ColorBack("#1F976F"))
            .addTCell(New Contents.Paragraph(D.Value(1, 1), New Properties.TextSize(8), New Properties.AlignHorizontal("right")))
            ' The separator is "≤" for A, "-" for B to F and ">" for G. TextPadding(0) keeps the
            ' symbol within the 5-wide column.
            .addTCell(New Contents.Paragraph("≤", New Properties.TextSize(8)), New Properties.TextPadding(0))
            .addTCell(New Contents.Paragraph(D.Value(1, 2), New Properties.TextSize(8), New Properties.AlignHorizontal("left")))
            ' The rating cell is filled only when this row's own column 3 equals the row's letter.
            ' For example, with D.Value(3, 3) = "C" the C row shows a bold red C on grey. Rows
            ' whose column 3 holds anything else, including an empty string, get a blank cell.
            If D.Value(1, 3) = "A" Then
                .addTCell(New Contents.Paragraph("<b>" + D.Value(1, 3) + "</b>", New Properties.ColorFore("#EE2F2F")), New Properties.ColorBack("#B7BBBD"))
            Else
                ' An empty paragraph still fills the fifth column, keeping every row at five
                ' cells.
                .addTCell(New Contents.Paragraph(""))
            End If
            .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), "NARROWER")
            .addTCell(New Contents.Paragraph("<b>B</b>"), New Properties.ColorBack("#87C548"))
            .addTCell(New Contents.Paragraph(D.Value(2, 1), New Properties.TextSize(8), New Properties.AlignHorizontal("right")))
            .addTCell(New Contents.Paragraph("-", New Properties.TextSize(8)), New Properties.TextPadding(0))
            .addTCell(New Contents.Paragraph(D.Value(2, 2), New Properties.TextSize(8), New Properties.AlignHorizontal("left")))
            If D.Value(2, 3) = "B" Then
                .addTCell(New Contents.Paragraph("<b>" + D.Value(2, 3) + "</b>", New Properties.ColorFore("#EE2F2F")), New Properties.ColorBack("#B7BBBD"))
            Else
                .addTCell(New Contents.Paragraph(""))
            End If
            .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), "NARROWER")
            .addTCell(New Contents.Paragraph("<b>C</b>"), New Properties.ColorBack("#BEE0BF"))
            .addTCell(New Contents.Paragraph(D.Value(3, 1), New Properties.TextSize(8), New Properties.AlignHorizontal("right")))
            .addTCell(New Contents.Paragraph("-", New Properties.TextSize(8)), New Properties.TextPadding(0))
            .addTCell(New Contents.Paragraph(D.Value(3, 2), New Properties.TextSize(8), New Properties.AlignHorizontal("left")))
            If D.Value(3, 3) = "C" Then
                .addTCell(New Contents.Paragraph("<b>" + D.Value(3, 3) + "</b>", New Properties.ColorFore("#EE2F2F")), New Properties.ColorBack("#B7BBBD"))
            Else
                .addTCell(New Contents.Paragraph(""))
            End If
            .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), "NARROWER")
            .addTCell(New Contents.Paragraph("<b>D</b>"), New Properties.ColorBack("#FDC597"))
            .addTCell(New Contents.Paragraph(D.Value(4, 1), New Properties.TextSize(8), New Properties.AlignHorizontal("right")))
            .addTCell(New Contents.Paragraph("-", New Properties.TextSize(8)), New Properties.TextPadding(0))
            .addTCell(New Contents.Paragraph(D.Value(4, 2), New Properties.TextSize(8), New Properties.AlignHorizontal("left")))
            If D.Value(4, 3) = "D" Then
                .addTCell(New Contents.Paragraph("<b>" + D.Value(4, 3) + "</b>", New Properties.ColorFore("#EE2F2F")), New Properties.ColorBack("#B7BBBD"))
            Else
                .addTCell(New Contents.Paragraph(""))
            End If
            .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), "NARROWER")
            .addTCell(New Contents.Paragraph("<b>E</b>"), New Properties.ColorBack("#F3C538"))
            .addTCell(New Contents.Paragraph(D.Value(5, 1), New Properties.TextSize(8), New Properties.AlignHorizontal("right")))
            .addTCell(New Contents.Paragraph("-", New Properties.TextSize(8)), New Properties.TextPadding(0))
            .addTCell(New Contents.Paragraph(D.Value(5, 2), New Properties.TextSize(8), New Properties.AlignHorizontal("left")))
            If D.Value(5, 3) = "E" Then
                .addTCell(New Contents.Paragraph("<b>" + D.Value(5, 3) + "</b>", New Properties.ColorFore("#EE2F2F")), New Properties.ColorBack("#B7BBBD"))
            Else
                .addTCell(New Contents.Paragraph(""))
            End If
            .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), "NARROWER")
            .addTCell(New Contents.Paragraph("<b>F</b>"), New Properties.ColorBack("#F89933"))
            .addTCell(New Contents.Paragraph(D.Value(6, 1), New Properties.TextSize(8), New Properties.AlignHorizontal("right")))
            .addTCell(New Contents.Paragraph("-", New Properties.TextSize(8)), New Properties.TextPadding(0))
            .addTCell(New Contents.Paragraph(D.Value(6, 2), New Properties.TextSize(8), New Properties.AlignHorizontal("left")))
            If D.Value(6, 3) = "F" Then
                .addTCell(New Contents.Paragraph("<b>" + D.Value(6, 3) + "</b>", New Properties.ColorFore("#EE2F2F")), New Properties.ColorBack("#B7BBBD"))
            Else
                .addTCell(New Contents.Paragraph(""))
            End If
            .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), "NARROWER")
            .addTCell(New Contents.Paragraph("<b>G</b>"), New Properties.ColorBack("#F36F33"))
            .addTCell(New Contents.Paragraph(D.Value(7, 1), New Properties.TextSize(8), New Properties.AlignHorizontal("right")))
            .addTCell(New Contents.Paragraph(">", New Properties.TextSize(8)), New Properties.TextPadding(0))
            .addTCell(New Contents.Paragraph(D.Value(7, 2), New Properties.TextSize(8), New Properties.AlignHorizontal("left")))
            ' Like the other rows, G reads its rating from its own row 7. The data must therefore
            ' place the letter on the matching row, not in one shared field.
            If D.Value(7, 3) = "G" Then
                .addTCell(New Contents.Paragraph("<b>" + D.Value(7, 3) + "</b>", New Properties.ColorFore("#EE2F2F")), New Properties.ColorBack("#B7BBBD"))
            Else
                .addTCell(New Contents.Paragraph(""))
            End If

            ' For the body, only these two vertical rules at indices 1 and 4 and the outer frame
            ' are requested, all at 0.3 weight. No horizontal rules are requested for the body.
            .addTGrid("TYPE_VERTICAL", 0.3, 1)
            .addTGrid("TYPE_VERTICAL", 0.3, 4)

            .addTGrid("TYPE_OUTER", 0.3)
        End With
        Me.__Table.addTBody(TBody)
    End Sub

End Class
''' <summary>
''' Right block: a single bordered table with three label and value rows, taken from column 1 of D
''' rows 1 to 3.
''' </summary>
Public Class Strana02OsvetlenieVpravo
    Inherits Block
    Public Overrides Sub init(ByVal D As Dataa.Data)
        ' Clearing removes any paragraphs left from an earlier call. This block adds none, so only
        ' the table is output.
        Me.__Paragraphs.Clear()
        'ADD CONTENTS
        Me.addTable(D)
    End Sub
    Private Sub addTable(ByVal D As Dataa.Data)
        Me.__Table = New Contents.Tables.Table
        'HEADER
        Dim THead As New Contents.Tables.THeader
        With THead
            ' The single 295 header column equals the body's 235 + 60, so the header spans both
            ' body columns.
            .addTColumn(295.0)
            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
            .addTCell(New Contents.Paragraph("<b>Výsledek hodnotenia:</b>"))
            .addTGrid("TYPE_OUTER", 0.3)
        End With
        Me.__Table.addTHeader(THead)

        'BODY
        Dim TBody As New Contents.Tables.TBody
        With TBody
            .addTColumn(235.0)
            .addTColumn(60.0)
            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
            .addTCell(New Contents.Paragraph("<b>Potreba energie na osvetlenie v kWh/(m<sup>2</sup>.a):</b>"))
            ' Values are printed as D.Value returns them, with no formatting. Row 1 holds the
            ' lighting need, row 2 the requirement and row 3 the yes or no answer.
            .addTCell(New Contents.Paragraph(D.Value(1, 1)))
            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
            .addTCell(New Contents.Paragraph("Požiadavka"))
            .addTCell(New Contents.Paragraph(D.Value(2, 1)))
            .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
            .addTCell(New Contents.Paragraph("<b>Spľňa požiadavku</b> (áno / nie):"))
            .addTCell(New Contents.Paragraph(D.Value(3, 1)))

            ' These rules use 1.3 weight at indices 0 and 1 and 0.3 at index 2, so the grid is
            ' heavier in places than the thin 0.3 frame. All three horizontal rules get the same
            ' list {1}.
            .addTGrid("TYPE_HORIZONTAL", 1.3, 0, _
                    New List(Of Integer)(New Integer() {1}))
            .addTGrid("TYPE_HORIZONTAL", 1.3, 1, _
                    New List(Of Integer)(New Integer() {1}))
            .addTGrid("TYPE_HORIZONTAL", 0.3, 2, _
                    New List(Of Integer)(New Integer() {1}))

            .addTGrid("TYPE_VERTICAL", 0.3, 1)
            ' Index 1 is requested twice: a 0.3 rule without a list, and a 1.3 rule given the list
            ' {2, 3}. Index 2 gets the same heavy rule with the same list.
            .addTGrid("TYPE_VERTICAL", 1.3, 1, _
                    New List(Of Integer)(New Integer() {2, 3}))
            .addTGrid("TYPE_VERTICAL", 1.3, 2, _
                    New List(Of Integer)(New Integer() {2, 3}))


            ' The outer frame stays at 0.3, thinner than the inner 1.3 rules.
            .addTGrid("TYPE_OUTER", 0.3)
        End With
        Me.__Table.addTBody(TBody)
    End Sub
End Class
End Namespace
