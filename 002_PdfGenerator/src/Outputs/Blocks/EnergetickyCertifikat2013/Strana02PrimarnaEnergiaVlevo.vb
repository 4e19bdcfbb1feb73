' Builds the left-hand primary energy block of the second certificate page: a blue bold heading
' paragraph followed by a scale table of eight energy classes, A0 through G. init clears the
' inherited paragraph list, adds the heading and then replaces the inherited table. Each body row
' shows a colored class label, two figures taken from the data object with a comparison symbol
' between them, and a rating cell. A rating cell is filled and highlighted only on a row whose
' data text equals that row's own class letter; every other rating cell stays blank.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
    Public Class Strana02PrimarnaEnergiaVlevo
        Inherits Block

        ''' <summary>
        ''' Clearing before adding keeps a second init from duplicating the heading; addTable builds
        ''' a new table object each time, so the table needs no reset.
        ''' </summary>
        Public Overrides Sub init(ByVal D As Dataa.Data)
            __Paragraphs.Clear()

            Call addParagraphs(D)
            Call Me.addTable(D)
        End Sub

        Private Sub addParagraphs(ByVal D As Dataa.Data)
            ' The heading uses 10-point bold text in a blue foreground, which sets it apart from
            ' the 8-point table text.
            __Paragraphs.Add(New Paragraph("<b>Primárna energia</b>",
                                           New TextSize(10),
                                           New AlignHorizontal("left"),
                                           New ColorFore("#0573B8")
                                           ))
        End Sub

        Private Sub addTable(ByVal D As Dataa.Data)
            Me.__Table = New Tables.Table

            Dim __THeader As New THeader
            With __THeader
                ' The header widths 71, 55 and 52 total 178, the same as the five body columns 71
                ' + 25 + 5 + 25 + 52, so both parts have the same total width.
                .addTColumn(71)
                ' The 55-wide header column sits over the body's 25 + 5 + 25 columns, so one
                ' kWh/(m².a) heading covers both figures and the symbol between them.
                .addTColumn(55)
                .addTColumn(52)

                ' The header cells share a grey background, the same grey used later behind the
                ' highlighted rating, along with the narrow row spacing option.
                .addTRow(New TextSize(8),
                         New AlignHorizontal("center"),
                         New ColorBack("#B7BBBD"),
                         "NARROW")
                .addTCell(New Paragraph("Energetická trieda"))
                .addTCell(New Paragraph("kWh/(m<sup>2</sup>.a)"))
                .addTCell(New Paragraph("<b>Hodnotenie</b>"))

                ' The header gets both inner and outer lines, unlike the body, which only gets
                ' selected vertical lines and an outer frame.
                .addTGrid("TYPE_INNER", 0.3)
                .addTGrid("TYPE_OUTER", 0.3)
            End With
            Me.__Table.addTHeader(__THeader)

            Dim __TBody As New TBody
            With __TBody
                .addTColumn(71)
                .addTColumn(25)
                .addTColumn(5)
                .addTColumn(25)
                .addTColumn(52)

                '1
                .addTRow(New TextSize(10),
                         New AlignHorizontal("center"),
                         "NARROWER")
                ' Class labels are fixed text with a background color per class; only the figures
                ' and the rating come from the data.
                .addTCell(New Paragraph("<b>A0</b>"),
                          New ColorBack("#1F976F"))
                ' Row r reads D.Value(r, 1) as the left figure and D.Value(r, 2) as the right
                ' figure, right- and left-aligned so they meet at the symbol column between them.
                .addTCell(New Paragraph(D.Value(1, 1),
                                        New TextSize(8),
                                        New AlignHorizontal("right")))
                ' The symbol cell has zero padding to fit the 5-wide column. Row 1 uses ≤, rows 2
                ' to 7 use a dash to show a range, and row 8 uses >, which marks the open-ended
                ' ends of the scale.
                .addTCell(New Paragraph("≤",
                                        New TextSize(8)),
                          New TextPadding(0))
                .addTCell(New Paragraph(D.Value(1, 2),
                                        New TextSize(8),
                                        New AlignHorizontal("left")))
                ' The comparison is an exact text match against the row's own letter. For example,
                ' if D.Value(4, 3) returns "C", only row 4 gets the bold red letter on grey. A
                ' value with extra spaces matches no row, so nothing is highlighted.
                If D.Value(1, 3) = "A0" Then
                    .addTCell(New Paragraph("<b>" + D.Value(1, 3) + "</b>",
                                            New ColorFore("#EE2F2F")),
                              New ColorBack("#B7BBBD"))
                Else
                    ' The empty paragraph keeps the row at five cells, matching the five body
                    ' columns; without it the row would be one cell short.
                    .addTCell(New Paragraph(""))
                End If

                '2
                .addTRow(New TextSize(10),
                         New AlignHorizontal("center"),
                         "NARROWER")
                ' Rows 2 to 8 repeat row 1's layout and change only the class letter, its color,
                ' the data row index and the symbol.
                .addTCell(New Paragraph("<b>A1</b>"),
                          New ColorBack("#1F976F"))
                .addTCell(New Paragraph(D.Value(2, 1),
                                        New TextSize(8),
                                        New AlignHorizontal("right")))
                .addTCell(New Paragraph("-",
                                        New TextSize(8)),
                          New TextPadding(0))
                .addTCell(New Paragraph(D.Value(2, 2),
                                        New TextSize(8),
                                        New AlignHorizontal("left")))
                ' Each row checks column 3 of its own data row, so the rating text can differ per
                ' row; if several rows hold their own letter, several rows are highlighted.
                If D.Value(2, 3) = "A1" Then
                    .addTCell(New Paragraph("<b>" + D.Value(2, 3) + "</b>",
                                            New ColorFore("#EE2F2F")),
                              New ColorBack("#B7BBBD"))
                Else
                    .addTCell(New Paragraph(""))
                End If

                '3
                .addTRow(New TextSize(10),
                         New AlignHorizontal("center"),
                         "NARROWER")
                .addTCell(New Paragraph("<b>B</b>"),
                          New ColorBack("#87C548"))
                .addTCell(New Paragraph(D.Value(3, 1),
                                        New TextSize(8),
                                        New AlignHorizontal("right")))
                .addTCell(New Paragraph("-",
                                        New TextSize(8)),
                          New TextPadding(0))
                .addTCell(New Paragraph(D.Value(3, 2),
                                        New TextSize(8),
                                        New AlignHorizontal("left")))
                If D.Value(3, 3) = "B" Then
                    .addTCell(New Paragraph("<b>" + D.Value(3, 3) + "</b>",
                                            New ColorFore("#EE2F2F")),
                              New ColorBack("#B7BBBD"))
                Else
                    .addTCell(New Paragraph(""))
                End If

                '4
                .addTRow(New TextSize(10),
                         New AlignHorizontal("center"),
                         "NARROWER")
                .addTCell(New Paragraph("<b>C</b>"),
                          New ColorBack("#BEE0BF"))
                .addTCell(New Paragraph(D.Value(4, 1),
                                        New TextSize(8),
                                        New AlignHorizontal("right")))
                .addTCell(New Paragraph("-",
                                        New TextSize(8)),
                          New TextPadding(0))
                .addTCell(New Paragraph(D.Value(4, 2),
                                        New TextSize(8),
                                        New AlignHorizontal("left")))
                If D.Value(4, 3) = "C" Then
                    .addTCell(New Paragraph("<b>" + D.Value(4, 3) + "</b>",
                                            New ColorFore("#EE2F2F")),
                              New ColorBack("#B7BBBD"))
                Else
                    .addTCell(New Paragraph(""))
                End If

                '5
                .addTRow(New TextSize(10),
                           New AlignHorizontal("center"),
                           "NARROWER")
                .addTCell(New Paragraph("<b>D</b>"),
                          New ColorBack("#FDC597"))
                .addTCell(New Paragraph(D.Value(5, 1),
                                        New TextSize(8),
                                        New AlignHorizontal("right")))
                .addTCell(New Paragraph("-",
                                        New TextSize(8)),
                          New TextPadding(0))
                .addTCell(New Paragraph(D.Value(5, 2),
                                        New TextSize(8),
                                        New AlignHorizontal("left")))
                If D.Value(5, 3) = "D" Then
                    .addTCell(New Paragraph("<b>" + D.Value(5, 3) + "</b>",
                                            New ColorFore("#EE2F2F")),
                              New ColorBack("#B7BBBD"))
                Else
                    .addTCell(New Paragraph(""))
                End If

                '6
                .addTRow(New TextSize(10),
                           New AlignHorizontal("center"),
                           "NARROWER")
                .addTCell(New Paragraph("<b>E</b>"),
                          New ColorBack("#F3C538"))
                .addTCell(New Paragraph(D.Value(6, 1),
                                        New TextSize(8),
                                        New AlignHorizontal("right")))
                .addTCell(New Paragraph("-",
                                        New TextSize(8)),
                          New TextPadding(0))
                .addTCell(New Paragraph(D.Value(6, 2),
                                        New TextSize(8),
                                        New AlignHorizontal("left")))
                If D.Value(6, 3) = "E" Then
                    .addTCell(New Paragraph("<b>" + D.Value(6, 3) + "</b>",
                                            New ColorFore("#EE2F2F")),
                              New ColorBack("#B7BBBD"))
                Else
                    .addTCell(New Paragraph(""))
                End If

                '7
                .addTRow(New TextSize(10),
                           New AlignHorizontal("center"),
                           "NARROWER")
                .addTCell(New Paragraph("<b>F</b>"),
                          New ColorBack("#F89933"))
                .addTCell(New Paragraph(D.Value(7, 1),
                                        New TextSize(8),
                                        New AlignHorizontal("right")))
                .addTCell(New Paragraph("-",
                                        New TextSize(8)),
                          New TextPadding(0))
                .addTCell(New Paragraph(D.Value(7, 2),
                                        New TextSize(8),
                                        New AlignHorizontal("left")))
                If D.Value(7, 3) = "F" Then
                    .addTCell(New Paragraph("<b>" + D.Value(7, 3) + "</b>",
                                            New ColorFore("#EE2F2F")),
                              New ColorBack("#B7BBBD"))
                Else
                    .addTCell(New Paragraph(""))
                End If

                '8
                .addTRow(New TextSize(10),
                         New AlignHorizontal("center"),
                         "NARROWER")
                .addTCell(New Paragraph("<b>G</b>"),
                          New ColorBack("#F36F33"))
                .addTCell(New Paragraph(D.Value(8, 1),
                                        New TextSize(8),
                                        New AlignHorizontal("right")))
                .addTCell(New Paragraph(">",
                                        New TextSize(8)),
                          New TextPadding(0))
                .addTCell(New Paragraph(D.Value(8, 2),
                                        New TextSize(8),
                                        New AlignHorizontal("left")))
                If D.Value(8, 3) = "G" Then
                    .addTCell(New Paragraph("<b>" + D.Value(8, 3) + "</b>",
                                            New ColorFore("#EE2F2F")),
                              New ColorBack("#B7BBBD"))
                Else
                    .addTCell(New Paragraph(""))
                End If

                ' Vertical lines are requested only at positions 1 and 4, not between the three
                ' narrow cells. If positions count columns from zero, the two figures and their
                ' symbol therefore read as one range. The outer frame closes the body.
                .addTGrid("TYPE_VERTICAL", 0.3, 1)
                .addTGrid("TYPE_VERTICAL", 0.3, 4)
                .addTGrid("TYPE_OUTER", 0.3)
            End With
            ' The body is attached only after its rows and grids are complete, in the same order
            ' used for the header above.
            Me.__Table.addTBody(__TBody)
        End Sub
    End Class
End Namespace
