' Builds two report blocks as PDF tables: section c), on-site energy production, and section d),
' the split of delivered and primary energy by energy carrier. Each class overrides init, which
' clears Paragraphs, adds one bold heading, then builds a new Table from a header, a body and, in
' d), an optional footer. Every cell value comes from D.Value(row, column), with rows and columns
' counted from 1. Each part of a table declares its own column widths, and these match across
' parts so the columns line up.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties
Imports PdfGenerator.Dataa

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013

    ''' <summary>
    ''' Fills a fixed table of five production types; each type spans two body rows, "Budova" and
    ''' "Dodávka mimo budovu", so it reads D rows 1 to 10 and columns 1 to 5 of each row.
    ''' </summary>
    Public Class CVyrobnaEnergieUmistenaVBudove

        Inherits Block

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Clearing Paragraphs first keeps repeated init calls from stacking a second heading, and
        ''' addTable assigns a fresh table, so the whole block is rebuilt from D on each call.
        ''' </summary>
        Public Overrides Sub init(ByVal D As Data)
            Paragraphs.Clear()
            addParagraphs(D)
            addTable(D)
        End Sub

        Private Sub addParagraphs(D As Data)

            ' The heading is the only paragraph in the block, set at size 12 and aligned left.
            Paragraphs.Add(New Paragraph("<b>c) výrobna energie umístěná v budově, na budově nebo na pomocných objektech</b>", New TextSize(12), New AlignHorizontal("left")))

        End Sub

        Private Sub addTable(D As Data)

            ' A new Table replaces any earlier one before the header and body are attached through
            ' Table below.
            __Table = New Table()

            'HEADER
            Dim h As New THeader()

            With h

                ' Seven widths add up to 481 (85+78+71+56+56+64+71); the body repeats the same
                ' list, and section d) reaches the same total with six columns.
                .addTColumn(85.0!)
                .addTColumn(78.0!)
                .addTColumn(71.0!)
                .addTColumn(56.0!)
                .addTColumn(56.0!)
                .addTColumn(64.0!)
                .addTColumn(71.0!)

                ' Header labels sit at the top of the row, but the first cell overrides this with
                ' middle alignment so the single-line label is centred against the taller
                ' multi-line labels.
                .addTRow(New TextSize(10), New AlignHorizontal("center"), New AlignVertical("top"), New ColorBack("#F0F0F0"))

                .addTCell(New Paragraph("<b>Typ výroby</b>", New AlignHorizontal("left")), New AlignVertical("middle"))
                .addTCell(New Paragraph("<b>Využitelnost<br>vyrobené<br>energie</b>"))
                .addTCell(New Paragraph("<b>Vyrobená<br>energie</b>"))
                .addTCell(New Paragraph("<b>Faktor<br>celkové<br>primární<br>energie</b>"))
                .addTCell(New Paragraph("<b>Faktor<br>neobnov.<br>primární<br>energie</b>"))
                .addTCell(New Paragraph("<b>Celková<br>primární<br>energie</b>"))
                .addTCell(New Paragraph("<b>Neobnov.<br>primární<br>energie</b>"))

                ' The units row still adds seven cells, with an empty one in column 2, so every
                ' unit lines up under its label.
                .addTRow(New TextSize(10), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))

                .addTCell(New Paragraph("jednotky", New AlignHorizontal("left")))
                .addTCell(New Paragraph(""))
                .addTCell(New Paragraph("[MWh/rok]"))
                .addTCell(New Paragraph("[-]"))
                .addTCell(New Paragraph("[-]"))
                .addTCell(New Paragraph("[MWh/rok]"))
                .addTCell(New Paragraph("[MWh/rok]"))

                ' Thin inner lines are drawn first, then heavier lines at 1.3 on chosen horizontal
                ' and vertical positions; the last horizontal call also passes a list of indices.
                .addTGrid("TYPE_INNER", 0.3!)
                .addTGrid("TYPE_HORIZONTAL", 1.3!, 0)
                .addTGrid("TYPE_HORIZONTAL", 0.3!, 2)
                .addTGrid("TYPE_HORIZONTAL", 1.3!, 2, New List(Of Integer) From {1, 2})
                .addTGrid("TYPE_VERTICAL", 1.3!, 0)
                .addTGrid("TYPE_VERTICAL", 1.3!, 7)

            End With

            Table.addTHeader(h)

            'BODY
            Dim b As New TBody()

            With b

                .addTColumn(85.0!)
                .addTColumn(78.0!)
                .addTColumn(71.0!)
                .addTColumn(56.0!)
                .addTColumn(56.0!)
                .addTColumn(64.0!)
                .addTColumn(71.0!)

                ' Each production type uses the same two-row pattern: the label cell has
                ' MergeRows(2) and so also fills column 1 of the next row, the "Budova" row reads
                ' the odd D row and the delivery row the even one. For example, the photovoltaic
                ' pair is the third pair and reads D rows 5 and 6.
                .addTRow(New TextSize(10), New AlignHorizontal("center"))

                .addTCell(New Paragraph("Kogenerační<br>jednotka EP<sub>CHP</sub><br>- teplo", New AlignHorizontal("left")), New MergeRows(2), New ColorBack("#F0F0F0"))
                .addTCell(New Paragraph("Budova"), New TextPadding(6, 3, 6, 3), New ColorBack("#F0F0F0"))
                .addTCell(New Paragraph(D.Value(1, 1)))
                .addTCell(New Paragraph(D.Value(1, 2)))
                .addTCell(New Paragraph(D.Value(1, 3)))
                .addTCell(New Paragraph(D.Value(1, 4)))
                .addTCell(New Paragraph(D.Value(1, 5)))

                .addTRow(New TextSize(10), New AlignHorizontal("center"))

                ' Column 1 of this row is already taken by the merged label above, so the cursor
                ' moves to column 2; without this the five values would shift one column left and
                ' the row would overflow.
                .moveToTColumn(2)

                .addTCell(New Paragraph("Dodávka<br>mimo budovu"), New ColorBack("#F0F0F0"))
                .addTCell(New Paragraph(D.Value(2, 1)))
                .addTCell(New Paragraph(D.Value(2, 2)))
                .addTCell(New Paragraph(D.Value(2, 3)))
                .addTCell(New Paragraph(D.Value(2, 4)))
                .addTCell(New Paragraph(D.Value(2, 5)))

                .addTRow(New TextSize(10), New AlignHorizontal("center"))

                ' The second pair, for electricity from cogeneration, reads D rows 3 and 4 with
                ' the same layout as the first pair.
                .addTCell(New Paragraph("Kogenerační<br>jednotka EP<sub>CHP</sub><br>- elektřina", New AlignHorizontal("left")), New MergeRows(2), New ColorBack("#F0F0F0"))
                .addTCell(New Paragraph("Budova"), New TextPadding(6, 3, 6, 3), New ColorBack("#F0F0F0"))
                .addTCell(New Paragraph(D.Value(3, 1)))
                .addTCell(New Paragraph(D.Value(3, 2)))
                .addTCell(New Paragraph(D.Value(3, 3)))
                .addTCell(New Paragraph(D.Value(3, 4)))
                .addTCell(New Paragraph(D.Value(3, 5)))

                .addTRow(New TextSize(10), New AlignHorizontal("center"))

                .moveToTColumn(2)

                .addTCell(New Paragraph("Dodávka<br>mimo budovu"), New ColorBack("#F0F0F0"))
                .addTCell(New Paragraph(D.Value(4, 1)))
                .addTCell(New Paragraph(D.Value(4, 2)))
                .addTCell(New Paragraph(D.Value(4, 3)))
                .addTCell(New Paragraph(D.Value(4, 4)))
                .addTCell(New Paragraph(D.Value(4, 5)))

                .addTRow(New TextSize(10), New AlignHorizontal("center"))

                .addTCell(New Paragraph("Fotovoltaické<br>panely EP<sub>PV</sub><br>- elektřina", New AlignHorizontal("left")), New MergeRows(2), New ColorBack("#F0F0F0"))
                .addTCell(New Paragraph("Budova"), New TextPadding(6, 3, 6, 3), New ColorBack("#F0F0F0"))
                .addTCell(New Paragraph(D.Value(5, 1)))
                .addTCell(New Paragraph(D.Value(5, 2)))
                .addTCell(New Paragraph(D.Value(5, 3)))
                .addTCell(New Paragraph(D.Value(5, 4)))
                .addTCell(New Paragraph(D.Value(5, 5)))

                .addTRow(New TextSize(10), New AlignHorizontal("center"))

                .moveToTColumn(2)

                .addTCell(New Paragraph("Dodávka<br>mimo budovu"), New ColorBack("#F0F0F0"))
                .addTCell(New Paragraph(D.Value(6, 1)))
                .addTCell(New Paragraph(D.Value(6, 2)))
                .addTCell(New Paragraph(D.Value(6, 3)))
                .addTCell(New Paragraph(D.Value(6, 4)))
                .addTCell(New Paragraph(D.Value(6, 5)))

                .addTRow(New TextSize(10), New AlignHorizontal("center"))

                ' The solar thermal pair reads D rows 7 and 8; from its delivery row on, the
                ' values are placed as TextBox rather than Paragraph, unlike rows 1 to 7, so keep
                ' that type when editing these cells.
                .addTCell(New Paragraph("Solární termické<br>systémy Q<sub>H,sc,sys</sub><br>- teplo", New AlignHorizontal("left")), New MergeRows(2), New ColorBack("#F0F0F0"))
                .addTCell(New Paragraph("Budova"), New TextPadding(6, 3, 6, 3), New ColorBack("#F0F0F0"))
                .addTCell(New Paragraph(D.Value(7, 1)))
                .addTCell(New Paragraph(D.Value(7, 2)))
                .addTCell(New Paragraph(D.Value(7, 3)))
                .addTCell(New Paragraph(D.Value(7, 4)))
                .addTCell(New Paragraph(D.Value(7, 5)))

                .addTRow(New TextSize(10), New AlignHorizontal("center"))

                .moveToTColumn(2)

                .addTCell(New Paragraph("Dodávka<br>mimo budovu"), New ColorBack("#F0F0F0"))
                .addTCell(New TextBox(D.Value(8, 1)))
                .addTCell(New TextBox(D.Value(8, 2)))
                .addTCell(New TextBox(D.Value(8, 3)))
                .addTCell(New TextBox(D.Value(8, 4)))
                .addTCell(New TextBox(D.Value(8, 5)))

                .addTRow(New TextSize(10), New AlignHorizontal("center"))

                ' The last pair, "Jiné", reads D rows 9 and 10, and both of its rows use TextBox
                ' for their values.
                .addTCell(New Paragraph("Jiné", New AlignHorizontal("left")), New MergeRows(2), New ColorBack("#F0F0F0"))
                .addTCell(New Paragraph("Budova"), New TextPadding(6, 3, 6, 3), New ColorBack("#F0F0F0"))
                .addTCell(New TextBox(D.Value(9, 1)))
                .addTCell(New TextBox(D.Value(9, 2)))
                .addTCell(New TextBox(D.Value(9, 3)))
                .addTCell(New TextBox(D.Value(9, 4)))
                .addTCell(New TextBox(D.Value(9, 5)))

                .addTRow(New TextSize(10), New AlignHorizontal("center"))

                .moveToTColumn(2)

                .addTCell(New Paragraph("Dodávka<br>mimo budovu"), New ColorBack("#F0F0F0"))
                .addTCell(New TextBox(D.Value(10, 1)))
                .addTCell(New TextBox(D.Value(10, 2)))
                .addTCell(New TextBox(D.Value(10, 3)))
                .addTCell(New TextBox(D.Value(10, 4)))
                .addTCell(New TextBox(D.Value(10, 5)))

                ' The body grid adds a heavy horizontal line at position 10, matching the ten body
                ' rows, and a heavy vertical line at 2, which sets the two label columns apart
                ' from the values.
                .addTGrid("TYPE_INNER", 0.3!)
                .addTGrid("TYPE_HORIZONTAL", 0.3!, 0)
                .addTGrid("TYPE_HORIZONTAL", 1.3!, 0, New List(Of Integer) From {1, 2})
                .addTGrid("TYPE_HORIZONTAL", 1.3!, 10)
                .addTGrid("TYPE_VERTICAL", 1.3!, 0)
                .addTGrid("TYPE_VERTICAL", 1.3!, 2)
                .addTGrid("TYPE_VERTICAL", 1.3!, 7)

            End With

            Table.addTBody(b)

        End Sub

    End Class

    Public Class DRozdeleniDilcichDodanychEnergii

        Inherits Block

        Public Sub New()
        End Sub

        Public Overrides Sub init(ByVal D As Data)
            Paragraphs.Clear()
            addParagraphs(D)
            addTable(D)
        End Sub

        Private Sub addParagraphs(D As Data)

            Paragraphs.Add(New Paragraph("<b>d) rozdělení dílčích dodaných energií, celkové primární energie a neobnovitelné primární energie podle energonositelů</b>", New TextSize(12), New AlignHorizontal("left")))

        End Sub

        Private Sub addTable(D As Data)

            ' As in section c), each call discards the earlier table before the new parts are
            ' added.
            __Table = New Table()

            'HEADER
            Dim h As New THeader()

            With h

                ' Six widths add up to 481 (99+86+70+70+78+78); the body and footer repeat them
                ' exactly so all three parts line up.
                .addTColumn(99.0!)
                .addTColumn(86.0!)
                .addTColumn(70.0!)
                .addTColumn(70.0!)
                .addTColumn(78.0!)
                .addTColumn(78.0!)

                .addTRow(New TextSize(10), New AlignHorizontal("center"), New AlignVertical("top"), New ColorBack("#F0F0F0"))

                ' The "Energonositel" label is merged over both header rows, so the units row must
                ' start at column 2.
                .addTCell(New Paragraph("<b>Energonositel</b>"), New AlignVertical("middle"), New MergeRows(2))
                .addTCell(New Paragraph("<b>Dílčí vypočtená<br>spotřeba<br>energie /<br>Pomocná<br>energie</b>"))
                .addTCell(New Paragraph("<b>Faktor<br>celkové<br>primární<br>energie</b>"))
                .addTCell(New Paragraph("<b>Faktor<br>neobnovi-<br>telné<br>primární<br>energie</b>"))
                .addTCell(New Paragraph("<b>Celková<br>primární<br>energie</b>"))
                .addTCell(New Paragraph("<b>Neobnovi-<br>telná primární<br>energie</b>"))

                .addTRow(New TextSize(10), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))

                ' Skips the merged first column, so the five unit cells fill columns 2 to 6.
                .moveToTColumn(2)

                .addTCell(New Paragraph("[MWh/rok]"))
                .addTCell(New Paragraph("[-]"))
                .addTCell(New Paragraph("[-]"))
                .addTCell(New Paragraph("[MWh/rok]"))
                .addTCell(New Paragraph("[MWh/rok]"))

                .addTGrid("TYPE_INNER", 0.3!)
                .addTGrid("TYPE_OUTER", 1.3!)

            End With

            Table.addTHeader(h)

            'BODY
            Dim ixT As Integer = -1
            Dim b As New TBody()

            With b

                .addTColumn(99.0!)
                .addTColumn(86.0!)
                .addTColumn(70.0!)
                .addTColumn(70.0!)
                .addTColumn(78.0!)
                .addTColumn(78.0!)

                ' Walks every row of D in order. Rows without the marker become six-column body
                ' rows, while the marker row only records its index; if several rows carry the
                ' marker, the last one wins. For example, with four rows and the marker on row 3,
                ' the body shows rows 1, 2 and 4 and the footer is built from row 3.
                For r As Integer = 1 To D.Count()

                    If D.Value(r, 1) <> "@@Celkem" Then

                        ' Body rows use text size 9, one step below the header's 10.
                        .addTRow(New TextSize(9), New AlignHorizontal("center"))
                        .addTCell(New Paragraph(D.Value(r, 1), New AlignHorizontal("left")))
                        .addTCell(New Paragraph(D.Value(r, 2)))
                        .addTCell(New Paragraph(D.Value(r, 3)))
                        .addTCell(New Paragraph(D.Value(r, 4)))
                        .addTCell(New Paragraph(D.Value(r, 5)))
                        .addTCell(New Paragraph(D.Value(r, 6)))

                    Else

                        ixT = r

                    End If

                Next

                .addTGrid("TYPE_INNER", 0.3!)
                .addTGrid("TYPE_OUTER", 1.3!)

            End With

            Table.addTBody(b)

            ' With no marker row, no footer is built; an empty D gives a header over an empty
            ' body.
            If ixT > -1 Then

                Dim f As New TFooter()
                With f

                    ' The footer declares its own copy of the six widths.
                    .addTColumn(99.0!)
                    .addTColumn(86.0!)
                    .addTColumn(70.0!)
                    .addTColumn(70.0!)
                    .addTColumn(78.0!)
                    .addTColumn(78.0!)

                    .addTRow(New TextSize(9), New AlignHorizontal("center"))
                    ' The footer keeps the body's size 9 but shades its label cell and bolds each
                    ' value by wrapping it in <b> tags.
                    .addTCell(New Paragraph("<b>Celkem</b>", New AlignHorizontal("left")), New ColorBack("#F0F0F0"))
                    .addTCell(New Paragraph("<b>" + D.Value(ixT, 2) + "</b>"))
                    ' Columns 3 and 4 show a fixed "x" on a lighter shade, so columns 3 and 4 of
                    ' the marker row are never read; only columns 2, 5 and 6 are shown.
                    .addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
                    .addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
                    .addTCell(New Paragraph("<b>" + D.Value(ixT, 5) + "</b>"))
                    .addTCell(New Paragraph("<b>" + D.Value(ixT, 6) + "</b>"))

                    .addTGrid("TYPE_INNER", 0.3!)
                    .addTGrid("TYPE_OUTER", 1.3!)

                End With

                ' The footer is attached only inside this branch, after the body, so a table
                ' without a total row has just a header and a body.
                Table.addTFooter(f)

            End If

        End Sub

    End Class

End Namespace
