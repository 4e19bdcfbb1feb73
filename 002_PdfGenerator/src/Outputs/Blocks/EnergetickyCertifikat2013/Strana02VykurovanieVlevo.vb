' Renders a bold "Vykurovanie" heading followed by a seven-row class scale from A to G, showing
' two limit values per class and a marker on the matching class. init clears the inherited
' paragraphs, adds the heading, then builds __Table anew with a three-column header and a
' five-column body. Row n of the body reads D.Value(n, 1) and D.Value(n, 2) as the two values
' around the separator. It reads D.Value(n, 3) as the rating to compare with that row's letter.
' Each row whose rating equals its own letter shows a bold red letter on grey, and every other row
' shows an empty cell.
Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013

    Public Class Strana02VykurovanieVlevo
        Inherits Block

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Paragraphs are cleared before the heading is added, so repeated init calls keep a single
        ''' heading.
        ''' </summary>
        Public Overrides Sub init(ByVal D As Dataa.Data)
            __Paragraphs.Clear()
            addParagraphs(D)
            addTable(D)
        End Sub

        Private Sub addParagraphs(ByVal D As Dataa.Data)
            __Paragraphs.Add(New Contents.Paragraph("<b>Vykurovanie</b>", New Properties.TextSize(10), New Properties.AlignHorizontal("left")))
        End Sub

        Private Sub addTable(ByVal D As Dataa.Data)
            __Table = New Contents.Tables.Table()

            ' The header's widths 71 + 55 + 52 = 178 equal the body's 71 + 25 + 5 + 25 + 52, so
            ' its middle 55-wide column sits over the body's 25 + 5 + 25 columns.
            Dim th As New Contents.Tables.THeader()
            th.addTColumn(71)
            th.addTColumn(55)
            th.addTColumn(52)

            ' The header background #B7BBBD is the same grey used behind a matched rating cell in
            ' the body.
            th.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#B7BBBD"), "NARROW")
            th.addTCell(New Contents.Paragraph("Energetická trieda"))
            th.addTCell(New Contents.Paragraph("kWh/(m<sup>2</sup>.a)"))
            th.addTCell(New Contents.Paragraph("<b>Hodnotenie</b>"))

            th.addTGrid("TYPE_INNER", 0.3)
            th.addTGrid("TYPE_OUTER", 0.3)

            __Table.addTHeader(th)

            Dim tb = New Contents.Tables.TBody()

            With tb
                .addTColumn(71)
                .addTColumn(25)
                ' The 5-wide column holds only the separator sign between the two values, and its
                ' cells set TextPadding(0).
                .addTColumn(5)
                .addTColumn(25)
                .addTColumn(52)

                .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), "NARROWER")
                ' Each row has its own background color on the class letter. The first value is
                ' right-aligned toward the separator and the second is left-aligned away from it,
                ' both at text size 8 against the row's size 10.
                .addTCell(New Contents.Paragraph("<b>A</b>"), New Properties.ColorBack("#1F976F"))
                .addTCell(New Contents.Paragraph(D.Value(1, 1), New Properties.TextSize(8), New Properties.AlignHorizontal("right")))
                ' Only row A uses ≤ and only row G uses >; rows B to F use a dash.
                .addTCell(New Contents.Paragraph("≤", New Properties.TextSize(8)), New Properties.TextPadding(0))
                .addTCell(New Contents.Paragraph(D.Value(1, 2), New Properties.TextSize(8), New Properties.AlignHorizontal("left")))
                ' The rating cell is filled only when D.Value(1, 3) equals "A"; a rating of "C",
                ' for example, leaves this cell empty and marks row C instead. The Else branch
                ' still adds an empty paragraph, so every row keeps five cells.
                If D.Value(1, 3) = "A" Then
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(1, 3) + "</b>", New Properties.ColorFore("#EE2F2F")), New Properties.ColorBack("#B7BBBD"))
                Else
                    .addTCell(New Contents.Paragraph(""))
                End If

                .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), "NARROWER")
                .addTCell(New Contents.Paragraph("<b>B</b>"), New Properties.ColorBack("#87C548"))
                .addTCell(New Contents.Paragraph(D.Value(2, 1), New Properties.TextSize(8), New Properties.AlignHorizontal("right")))
                .addTCell(New Contents.Paragraph("-", New Properties.TextSize(8)), New Properties.TextPadding(0))
                .addTCell(New Contents.Paragraph(D.Value(2, 2), New Properties.TextSize(8), New Properties.AlignHorizontal("left")))
                ' Same check as row A, against "B"; each row tests only its own letter, so a
                ' rating outside A to G marks no row.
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
                If D.Value(7, 3) = "G" Then
                    .addTCell(New Contents.Paragraph("<b>" + D.Value(7, 3) + "</b>", New Properties.ColorFore("#EE2F2F")), New Properties.ColorBack("#B7BBBD"))
                Else
                    .addTCell(New Contents.Paragraph(""))
                End If

                ' The body sets no TYPE_HORIZONTAL or TYPE_INNER grid, unlike the header, which
                ' uses TYPE_INNER and TYPE_OUTER.
                .addTGrid("TYPE_VERTICAL", 0.3, 1)
                .addTGrid("TYPE_VERTICAL", 0.3, 4)
                .addTGrid("TYPE_OUTER", 0.3)
            End With

            ' __Table receives the header first and this body second, and rebuilding __Table on
            ' each init keeps rows from piling up across calls.
            __Table.addTBody(tb)
        End Sub

    End Class

End Namespace
