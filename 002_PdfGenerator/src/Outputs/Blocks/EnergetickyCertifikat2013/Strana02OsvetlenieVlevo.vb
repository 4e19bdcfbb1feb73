' Builds the lighting block: a bold heading paragraph followed by a class table for energy classes
' A to G. init clears __Paragraphs, adds the heading and then replaces __Table, so repeated calls
' rebuild rather than append. Each body row pairs a coloured class letter with two values read
' from D.Value(row, 1) and D.Value(row, 2). The row marks the certified class by testing
' D.Value(row, 3) against that row's letter. Data rows 1 to 7 map in order to classes A to G.
Imports PdfGenerator.Properties
Imports PdfGenerator.Contents.Tables


Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013

    Public Class Strana02OsvetlenieVlevo
        Inherits Block

        Public Overrides Sub init(ByVal D As PdfGenerator.Dataa.Data)

            __Paragraphs.Clear()
            addParagraphs(D)
            addTable(D)

        End Sub

        Private Sub addParagraphs(ByVal D As PdfGenerator.Dataa.Data)

            __Paragraphs.Add(New Contents.Paragraph("<b>Osvetlenie</b>", New TextSize(10), New AlignHorizontal("left")))

        End Sub

        Private Sub addTable(ByVal D As PdfGenerator.Dataa.Data)

            __Table = New PdfGenerator.Contents.Tables.Table

            ' THeader
            Dim THead As New PdfGenerator.Contents.Tables.THeader

            ' Header widths 71, 55 and 52 add to 178, which matches the body's 71 + 25 + 5 + 25 +
            ' 52; the 55-wide middle heading sits over the three 25/5/25 cells that show the
            ' values.
            THead.addTColumn(71)
            THead.addTColumn(55)
            THead.addTColumn(52)

            ' The grey background on the header row is the same colour used later for the
            ' highlighted rating cell.
            THead.addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#B7BBBD"), "NARROW")
            THead.addTCell(New Contents.Paragraph("Energetická trieda"))
            THead.addTCell(New Contents.Paragraph("kWh/(m<sup>2</sup>.a)"))
            THead.addTCell(New Contents.Paragraph("<b>Hodnotenie</b>"))

            ' The header gets both inner and outer rules, while the body only sets selected
            ' vertical rules and an outer border.
            THead.addTGrid("TYPE_INNER", 0.3F)
            THead.addTGrid("TYPE_OUTER", 0.3F)

            __Table.addTHeader(THead)

            ' TBody
            Dim TBodyy As New PdfGenerator.Contents.Tables.TBody
            With TBodyy

                ' The five columns are class letter, left value, separator symbol, right value and
                ' rating, so every row must add exactly five cells in this order.
                .addTColumn(71)
                .addTColumn(25)
                .addTColumn(5)
                .addTColumn(25)
                .addTColumn(52)

                .addTRow(New TextSize(10), New AlignHorizontal("center"), "NARROWER")
                .addTCell(New Contents.Paragraph("<b>A</b>"), New ColorBack("#1F976F"))
                .addTCell(New Contents.Paragraph(D.Value(1, 1), New TextSize(8), New AlignHorizontal("right")))
                ' Row A uses ≤, rows B to F use - and row G uses >, so the first and last classes
                ' read as comparisons and the middle ones as ranges; padding 0 lets the symbol fit
                ' the 5-wide column.
                .addTCell(New Contents.Paragraph("≤", New TextSize(8)), New TextPadding(0))
                .addTCell(New Contents.Paragraph(D.Value(1, 2), New TextSize(8), New AlignHorizontal("left")))
                ' The rating cell is filled only when column 3 of this row holds exactly this
                ' row's letter; for example, if D.Value(3, 3) is "C", only row C shows a bold red
                ' C on grey and the other six rating cells stay blank.
                If D.Value(1, 3) = "A" Then
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(1, 3) + "</b>", New ColorFore("#EE2F2F")), New ColorBack("#B7BBBD"))
                Else
                    ' An empty paragraph is still added so the row keeps five cells and the
                    ' columns stay aligned.
                    .addTCell(New Contents.Paragraph(""))
                End If

                .addTRow(New TextSize(10), New AlignHorizontal("center"), "NARROWER")
                .addTCell(New Contents.Paragraph("<b>B</b>"), New ColorBack("#87C548"))
                .addTCell(New Contents.Paragraph(D.Value(2, 1), New TextSize(8), New AlignHorizontal("right")))
                .addTCell(New Contents.Paragraph("-", New TextSize(8)), New TextPadding(0))
                .addTCell(New Contents.Paragraph(D.Value(2, 2), New TextSize(8), New AlignHorizontal("left")))
                ' This is the same test as row A, here against "B"; each of the seven rows repeats
                ' it with its own letter, so any change to the highlight styling must be made in
                ' all seven branches.
                If D.Value(2, 3) = "B" Then
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(2, 3) + "</b>", New ColorFore("#EE2F2F")), New ColorBack("#B7BBBD"))
                Else
                    .addTCell(New Contents.Paragraph(""))
                End If

                .addTRow(New TextSize(10), New AlignHorizontal("center"), "NARROWER")
                .addTCell(New Contents.Paragraph("<b>C</b>"), New ColorBack("#BEE0BF"))
                .addTCell(New Contents.Paragraph(D.Value(3, 1), New TextSize(8), New AlignHorizontal("right")))
                .addTCell(New Contents.Paragraph("-", New TextSize(8)), New TextPadding(0))
                .addTCell(New Contents.Paragraph(D.Value(3, 2), New TextSize(8), New AlignHorizontal("left")))
                If D.Value(3, 3) = "C" Then
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(3, 3) + "</b>", New ColorFore("#EE2F2F")), New ColorBack("#B7BBBD"))
                Else
                    .addTCell(New Contents.Paragraph(""))
                End If

                .addTRow(New TextSize(10), New AlignHorizontal("center"), "NARROWER")
                .addTCell(New Contents.Paragraph("<b>D</b>"), New ColorBack("#FDC597"))
                .addTCell(New Contents.Paragraph(D.Value(4, 1), New TextSize(8), New AlignHorizontal("right")))
                .addTCell(New Contents.Paragraph("-", New TextSize(8)), New TextPadding(0))
                .addTCell(New Contents.Paragraph(D.Value(4, 2), New TextSize(8), New AlignHorizontal("left")))
                If D.Value(4, 3) = "D" Then
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(4, 3) + "</b>", New ColorFore("#EE2F2F")), New ColorBack("#B7BBBD"))
                Else
                    .addTCell(New Contents.Paragraph(""))
                End If

                .addTRow(New TextSize(10), New AlignHorizontal("center"), "NARROWER")
                .addTCell(New Contents.Paragraph("<b>E</b>"), New ColorBack("#F3C538"))
                .addTCell(New Contents.Paragraph(D.Value(5, 1), New TextSize(8), New AlignHorizontal("right")))
                .addTCell(New Contents.Paragraph("-", New TextSize(8)), New TextPadding(0))
                .addTCell(New Contents.Paragraph(D.Value(5, 2), New TextSize(8), New AlignHorizontal("left")))
                If D.Value(5, 3) = "E" Then
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(5, 3) + "</b>", New ColorFore("#EE2F2F")), New ColorBack("#B7BBBD"))
                Else
                    .addTCell(New Contents.Paragraph(""))
                End If

                .addTRow(New TextSize(10), New AlignHorizontal("center"), "NARROWER")
                .addTCell(New Contents.Paragraph("<b>F</b>"), New ColorBack("#F89933"))
                .addTCell(New Contents.Paragraph(D.Value(6, 1), New TextSize(8), New AlignHorizontal("right")))
                .addTCell(New Contents.Paragraph("-", New TextSize(8)), New TextPadding(0))
                .addTCell(New Contents.Paragraph(D.Value(6, 2), New TextSize(8), New AlignHorizontal("left")))
                If D.Value(6, 3) = "F" Then
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(6, 3) + "</b>", New ColorFore("#EE2F2F")), New ColorBack("#B7BBBD"))
                Else
                    .addTCell(New Contents.Paragraph(""))
                End If

                .addTRow(New TextSize(10), New AlignHorizontal("center"), "NARROWER")
                .addTCell(New Contents.Paragraph("<b>G</b>"), New ColorBack("#F36F33"))
                .addTCell(New Contents.Paragraph(D.Value(7, 1), New TextSize(8), New AlignHorizontal("right")))
                .addTCell(New Contents.Paragraph(">", New TextSize(8)), New TextPadding(0))
                .addTCell(New Contents.Paragraph(D.Value(7, 2), New TextSize(8), New AlignHorizontal("left")))
                If D.Value(7, 3) = "G" Then
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(7, 3) + "</b>", New ColorFore("#EE2F2F")), New ColorBack("#B7BBBD"))
                Else
                    .addTCell(New Contents.Paragraph(""))
                End If

                ' Only two vertical rules, at positions 1 and 4, are added inside the body, unlike
                ' the header's full TYPE_INNER grid.
                .addTGrid("TYPE_VERTICAL", 0.3F, 1)
                .addTGrid("TYPE_VERTICAL", 0.3F, 4)
                .addTGrid("TYPE_OUTER", 0.3F)

            End With

            __Table.addTBody(TBodyy)

        End Sub

    End Class

End Namespace
