' Builds one PDF block: a bold caption over a grade table with rows for the grades A to G, filled
' from the data object given to init. init empties the inherited __Paragraphs list, then
' addParagraphs adds the caption and addTable puts a new table into the inherited __Table field,
' so every call rebuilds the block rather than adding to it. The table has a three-column header
' over a five-column body. Each body row reads cells 1 to 3 of one data row, with data rows 1 to 7
' mapped in order to grades A to G. The third cell decides whether that row's grade is shown as
' the result.
Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013

    Public Class Strana02ChladenieVetranieVlevo
        Inherits Block

        ''' <summary>
        ''' The paragraph list has to be emptied before it is filled, or a second init would repeat
        ''' the caption. __Table needs no clearing because addTable always assigns a new Table.
        ''' </summary>
        Public Overrides Sub init(D As PdfGenerator.Dataa.Data)
            __Paragraphs.Clear()
            addParagraphs(D)
            addTable(D)
        End Sub

        ''' <summary>
        ''' Adds only the caption. D is accepted but not read here.
        ''' </summary>
        Private Sub addParagraphs(D As PdfGenerator.Dataa.Data)

            __Paragraphs.Add(New PdfGenerator.Contents.Paragraph("<b>Chladenie/vetranie</b>", _
                                                     New PdfGenerator.Properties.TextSize(10), _
                                                     New PdfGenerator.Properties.AlignHorizontal("left") _
                                           ))

        End Sub

        ''' <summary>
        ''' Builds the header and body separately, then attaches them to __Table in that order. The
        ''' body is seven rows written out one after another, each with exactly five cells to match
        ''' the five body columns.
        ''' </summary>
        Private Sub addTable(D As PdfGenerator.Dataa.Data)
            ' Assigning a new Table drops whatever an earlier init built, so repeated calls never
            ' stack tables.
            __Table = New PdfGenerator.Contents.Tables.Table
            Dim _THeader As New PdfGenerator.Contents.Tables.THeader
            ' The header widths 71 + 55 + 52 = 178 match the body widths 71 + 25 + 5 + 25 + 52 =
            ' 178. The body's middle three columns (25 + 5 + 25 = 55) sit under the header's
            ' single 55-wide column. Keep both sums and the 55 split equal when changing either
            ' side.
            _THeader.addTColumn(71)
            _THeader.addTColumn(55)
            _THeader.addTColumn(52)
            ' The header row uses size 8, centred text and the grey #B7BBBD, the same grey that
            ' marks the chosen rating cell in the body. The "NARROW" flag is passed as given,
            ' while the body rows use "NARROWER".
            _THeader.addTRow(
                                                     New PdfGenerator.Properties.TextSize(8), _
                                                     New PdfGenerator.Properties.AlignHorizontal("center"), _
                                                     New PdfGenerator.Properties.ColorBack("#B7BBBD"), _
                                                     "NARROW"
                                          )
            ' Three cells, one per header column, left to right: grade label, unit, rating.
            _THeader.addTCell(New PdfGenerator.Contents.Paragraph("Energetická trieda"))
            _THeader.addTCell(New PdfGenerator.Contents.Paragraph("kWh/(m<sup>2</sup>.a)"))
            _THeader.addTCell(New PdfGenerator.Contents.Paragraph("<b>Hodnotenie</b>"))

            ' The header gets inner and outer lines, both 0.3 wide.
            _THeader.addTGrid("TYPE_INNER", 0.3)
            _THeader.addTGrid("TYPE_OUTER", 0.3)

            __Table.addTHeader(_THeader)
            Dim _TBody As New PdfGenerator.Contents.Tables.TBody
            With _TBody
                ' The body columns are, in order: grade letter, first value, separator, second
                ' value and rating cell. The five addTCell calls in each row must keep this order.
                .addTColumn(71)
                .addTColumn(25)
                .addTColumn(5)
                .addTColumn(25)
                .addTColumn(52)
                ' Row for grade A (data row 1). The six rows after it repeat the same pattern.
                ' Only the data row index, the letter, the letter's background colour and the
                ' separator change: "≤" for A, "-" for B to F and ">" for G.
                .addTRow(
                                                         New PdfGenerator.Properties.TextSize(10), _
                                                         New PdfGenerator.Properties.AlignHorizontal("center"), _
                                                         "NARROWER"
                                              )
                .addTCell(New PdfGenerator.Contents.Paragraph("<b>A</b>"), _
                          New PdfGenerator.Properties.ColorBack("#1F976F") _
                          )
                ' The first value is right-aligned and the second (data column 2) left-aligned, so
                ' both lean toward the narrow separator column between them. Both use size 8,
                ' smaller than the row's default size 10.
                .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(1, 1), _
                                                              New PdfGenerator.Properties.TextSize(8), _
                                                              New PdfGenerator.Properties.AlignHorizontal("right") _
                                                              ) _
                            )
                ' The separator sits in the 5-wide column with padding set to 0. A wider symbol or
                ' any padding would have to fit that width.
                .addTCell(New PdfGenerator.Contents.Paragraph("≤", _
                                                              New PdfGenerator.Properties.TextSize(8) _
                                                              ), _
                            New PdfGenerator.Properties.TextPadding(0) _
                            )
                .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(1, 2), _
                                                              New PdfGenerator.Properties.TextSize(8), _
                                                              New PdfGenerator.Properties.AlignHorizontal("left") _
                                                              ) _
                            )
                ' Only data cell (1, 3) is tested, and only against "A". For example, if
                ' D.Value(1, 3) is "A", this cell shows a bold "A" in #EE2F2F on grey. If it holds
                ' "B" or anything else, the cell stays empty, because the B row tests its own cell
                ' (2, 3). A Nothing value compares equal to "" under Visual Basic string
                ' comparison, so it also falls to the empty branch.
                If (D.Value(1, 3) = "A") Then
                    .addTCell(New PdfGenerator.Contents.Paragraph("<b>" + D.Value(1, 3) + "</b>", _
                                                              New PdfGenerator.Properties.ColorFore("#EE2F2F") _
                                                              ), _
                                                              New PdfGenerator.Properties.ColorBack("#B7BBBD") _
                                                              )
                Else
                    ' The empty paragraph keeps the row at five cells, so later rows stay aligned
                    ' with the columns.
                    .addTCell(New PdfGenerator.Contents.Paragraph(""))
                End If

                .addTRow(
                                                         New PdfGenerator.Properties.TextSize(10), _
                                                         New PdfGenerator.Properties.AlignHorizontal("center"), _
                                                         "NARROWER"
                                              )
                ' Grade B: data row 2, with its own fixed background colour on the letter cell.
                .addTCell(New PdfGenerator.Contents.Paragraph("<b>B</b>"), _
                          New PdfGenerator.Properties.ColorBack("#87C548") _
                          )
                .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(2, 1), _
                                                              New PdfGenerator.Properties.TextSize(8), _
                                                              New PdfGenerator.Properties.AlignHorizontal("right") _
                                                              ) _
                            )
                ' Grades B to F use "-" as the separator, which is the only text that differs from
                ' the A row.
                .addTCell(New PdfGenerator.Contents.Paragraph("-", _
                                                              New PdfGenerator.Properties.TextSize(8) _
                                                              ), _
                            New PdfGenerator.Properties.TextPadding(0) _
                            )
                .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(2, 2), _
                                                              New PdfGenerator.Properties.TextSize(8), _
                                                              New PdfGenerator.Properties.AlignHorizontal("left") _
                                                              ) _
                            )
                ' Each row's data index and compared letter are paired (2 with "B", 3 with "C" and
                ' so on). Reordering rows means changing both together.
                If (D.Value(2, 3) = "B") Then
                    .addTCell(New PdfGenerator.Contents.Paragraph("<b>" + D.Value(2, 3) + "</b>", _
                                                              New PdfGenerator.Properties.ColorFore("#EE2F2F") _
                                                              ), _
                                                              New PdfGenerator.Properties.ColorBack("#B7BBBD") _
                                                              )
                Else
                    .addTCell(New PdfGenerator.Contents.Paragraph(""))
                End If

                .addTRow(
                                                         New PdfGenerator.Properties.TextSize(10), _
                                                         New PdfGenerator.Properties.AlignHorizontal("center"), _
                                                         "NARROWER"
                                              )
                ' Grade C: data row 3.
                .addTCell(New PdfGenerator.Contents.Paragraph("<b>C</b>"), _
                          New PdfGenerator.Properties.ColorBack("#BEE0BF") _
                          )
                .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(3, 1), _
                                                              New PdfGenerator.Properties.TextSize(8), _
                                                              New PdfGenerator.Properties.AlignHorizontal("right") _
                                                              ) _
                            )
                .addTCell(New PdfGenerator.Contents.Paragraph("-", _
                                                              New PdfGenerator.Properties.TextSize(8) _
                                                              ), _
                            New PdfGenerator.Properties.TextPadding(0) _
                            )
                .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(3, 2), _
                                                              New PdfGenerator.Properties.TextSize(8), _
                                                              New PdfGenerator.Properties.AlignHorizontal("left") _
                                                              ) _
                            )
                If (D.Value(3, 3) = "C") Then
                    .addTCell(New PdfGenerator.Contents.Paragraph("<b>" + D.Value(3, 3) + "</b>", _
                                                              New PdfGenerator.Properties.ColorFore("#EE2F2F") _
                                                              ), _
                                                              New PdfGenerator.Properties.ColorBack("#B7BBBD") _
                                                              )
                Else
                    .addTCell(New PdfGenerator.Contents.Paragraph(""))
                End If

                .addTRow(
                                                         New PdfGenerator.Properties.TextSize(10), _
                                                         New PdfGenerator.Properties.AlignHorizontal("center"), _
                                                         "NARROWER"
                                              )
                ' Grade D: data row 4. The letter backgrounds are fixed per grade and do not
                ' depend on the data.
                .addTCell(New PdfGenerator.Contents.Paragraph("<b>D</b>"), _
                          New PdfGenerator.Properties.ColorBack("#FDC597") _
                          )
                .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(4, 1), _
                                                              New PdfGenerator.Properties.TextSize(8), _
                                                              New PdfGenerator.Properties.AlignHorizontal("right") _
                                                              ) _
                            )
                .addTCell(New PdfGenerator.Contents.Paragraph("-", _
                                                              New PdfGenerator.Properties.TextSize(8) _
                                                              ), _
                            New PdfGenerator.Properties.TextPadding(0) _
                            )
                .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(4, 2), _
                                                              New PdfGenerator.Properties.TextSize(8), _
                                                              New PdfGenerator.Properties.AlignHorizontal("left") _
                                                              ) _
                            )
                If (D.Value(4, 3) = "D") Then
                    .addTCell(New PdfGenerator.Contents.Paragraph("<b>" + D.Value(4, 3) + "</b>", _
                                                              New PdfGenerator.Properties.ColorFore("#EE2F2F") _
                                                              ), _
                                                              New PdfGenerator.Properties.ColorBack("#B7BBBD") _
                                                              )
                Else
                    .addTCell(New PdfGenerator.Contents.Paragraph(""))
                End If

                .addTRow(
                                                         New PdfGenerator.Properties.TextSize(10), _
                                                         New PdfGenerator.Properties.AlignHorizontal("center"), _
                                                         "NARROWER"
                                              )
                ' Grade E: data row 5.
                .addTCell(New PdfGenerator.Contents.Paragraph("<b>E</b>"), _
                          New PdfGenerator.Properties.ColorBack("#F3C538") _
                          )
                .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(5, 1), _
                                                              New PdfGenerator.Properties.TextSize(8), _
                                                              New PdfGenerator.Properties.AlignHorizontal("right") _
                                                              ) _
                            )
                .addTCell(New PdfGenerator.Contents.Paragraph("-", _
                                                              New PdfGenerator.Properties.TextSize(8) _
                                                              ), _
                            New PdfGenerator.Properties.TextPadding(0) _
                            )
                .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(5, 2), _
                                                              New PdfGenerator.Properties.TextSize(8), _
                                                              New PdfGenerator.Properties.AlignHorizontal("left") _
                                                              ) _
                            )
                If (D.Value(5, 3) = "E") Then
                    .addTCell(New PdfGenerator.Contents.Paragraph("<b>" + D.Value(5, 3) + "</b>", _
                                                              New PdfGenerator.Properties.ColorFore("#EE2F2F") _
                                                              ), _
                                                              New PdfGenerator.Properties.ColorBack("#B7BBBD") _
                                                              )
                Else
                    .addTCell(New PdfGenerator.Contents.Paragraph(""))
                End If

                .addTRow(
                                                         New PdfGenerator.Properties.TextSize(10), _
                                                         New PdfGenerator.Properties.AlignHorizontal("center"), _
                                                         "NARROWER"
                                              )
                ' Grade F: data row 6.
                .addTCell(New PdfGenerator.Contents.Paragraph("<b>F</b>"), _
                          New PdfGenerator.Properties.ColorBack("#F89933") _
                          )
                .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(6, 1), _
                                                              New PdfGenerator.Properties.TextSize(8), _
                                                              New PdfGenerator.Properties.AlignHorizontal("right") _
                                                              ) _
                            )
                .addTCell(New PdfGenerator.Contents.Paragraph("-", _
                                                              New PdfGenerator.Properties.TextSize(8) _
                                                              ), _
                            New PdfGenerator.Properties.TextPadding(0) _
                            )
                .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(6, 2), _
                                                              New PdfGenerator.Properties.TextSize(8), _
                                                              New PdfGenerator.Properties.AlignHorizontal("left") _
                                                              ) _
                            )
                If (D.Value(6, 3) = "F") Then
                    .addTCell(New PdfGenerator.Contents.Paragraph("<b>" + D.Value(6, 3) + "</b>", _
                                                              New PdfGenerator.Properties.ColorFore("#EE2F2F") _
                                                              ), _
                                                              New PdfGenerator.Properties.ColorBack("#B7BBBD") _
                                                              )
                Else
                    .addTCell(New PdfGenerator.Contents.Paragraph(""))
                End If

                .addTRow(
                                                         New PdfGenerator.Properties.TextSize(10), _
                                                         New PdfGenerator.Properties.AlignHorizontal("center"), _
                                                         "NARROWER"
                                              )
                ' Grade G: data row 7, the last row. Its separator is ">" instead of "-".
                .addTCell(New PdfGenerator.Contents.Paragraph("<b>G</b>"), _
                          New PdfGenerator.Properties.ColorBack("#F36F33") _
                          )
                .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(7, 1), _
                                                              New PdfGenerator.Properties.TextSize(8), _
                                                              New PdfGenerator.Properties.AlignHorizontal("right") _
                                                              ) _
                            )
                .addTCell(New PdfGenerator.Contents.Paragraph(">", _
                                                              New PdfGenerator.Properties.TextSize(8) _
                                                              ), _
                            New PdfGenerator.Properties.TextPadding(0) _
                            )
                .addTCell(New PdfGenerator.Contents.Paragraph(D.Value(7, 2), _
                                                              New PdfGenerator.Properties.TextSize(8), _
                                                              New PdfGenerator.Properties.AlignHorizontal("left") _
                                                              ) _
                            )
                ' Same test as the rows above, against "G" for data cell (7, 3).
                If (D.Value(7, 3) = "G") Then
                    .addTCell(New PdfGenerator.Contents.Paragraph("<b>" + D.Value(7, 3) + "</b>", _
                                                              New PdfGenerator.Properties.ColorFore("#EE2F2F") _
                                                              ), _
                                                              New PdfGenerator.Properties.ColorBack("#B7BBBD") _
                                                              )
                Else
                    .addTCell(New PdfGenerator.Contents.Paragraph(""))
                End If

                ' Vertical lines of width 0.3 are requested only at indices 1 and 4, and none at 2
                ' or 3, the positions around the separator column. The outer border is drawn
                ' separately.
                .addTGrid("TYPE_VERTICAL", 0.3, 1)
                .addTGrid("TYPE_VERTICAL", 0.3, 4)
                .addTGrid("TYPE_OUTER", 0.3)

            End With

            ' The body is attached after the header, which was added to __Table before the body
            ' was built.
            __Table.addTBody(_TBody)

        End Sub

    End Class

End Namespace
