' Builds section a.1 of the protocol: four heading and note paragraphs, then a seven-column table
' of building envelope constructions. A three-row header describes the columns. The body turns
' each data row into either a section caption or a construction line. An optional footer shows
' totals taken from one marked data row, and the body loop decides whether that footer exists by
' recording the marked row's index.
Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
Public Class A1PozadavkyNaSoucinitelProstupuTepla : Inherits Block

    Public Overrides Sub init(D As Dataa.Data)
        __Paragraphs.Clear()

        addParagraphs(D)
        addTable(D)
    End Sub

    Private Sub addParagraphs(D As Dataa.Data)
        __Paragraphs.Add(
            New Contents.Paragraph(
                "<b><u>Information about building components and technical systems</u></b>",
                New Properties.TextSize(13),
                New Properties.AlignHorizontal("left")
            )
        )
        __Paragraphs.Add(
            New Contents.Paragraph(
                "<b>A) <u>building components and constructions</u></b>",
                New Properties.TextSize(12),
                New Properties.AlignHorizontal("left")
            )
        )

        __Paragraphs.Add(
            New Contents.Paragraph(
                "<b>a.1) requirements for thermal transmittance</b>",
                New Properties.TextSize(12),
                New Properties.AlignHorizontal("left")
            )
        )

        __Paragraphs.Add(
            New Contents.Paragraph(
                "<u>Note:</u>",
                New Properties.TextSize(10),
                New Properties.AlignHorizontal("left")
            )
        )
        __Paragraphs.Add(
            New Contents.Paragraph(
                "The evaluation of the fulfillment of requirements is required only for larger changes of the building and for other than larger changes of the completed building in the case of evaluation of energy performance in accordance with § 6, paragraph 2, point. c).",
                New Properties.TextSize(10),
                New Properties.AlignHorizontal("justified")
            )
        )
    End Sub

    Private Sub addTable(D As Dataa.Data)
        __Table = New Contents.Tables.Table 'Tabulka
        __Table.rowsMin = 3

        '1x1------------------------------
        Dim THeader = New Contents.Tables.THeader
        ' The seven widths total 481 and are repeated unchanged in the body and footer, so all
        ' three sections share column boundaries.
        THeader.addTColumn(111)
        THeader.addTColumn(59)
        THeader.addTColumn(64)
        THeader.addTColumn(64)
        THeader.addTColumn(57)
        THeader.addTColumn(59)
        THeader.addTColumn(67)

        THeader.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.AlignVertical("top"), New Properties.ColorBack("#F0F0F0"), 23)
        ' The first row's merges shape the whole header. Column 1 spans all three rows; area,
        ' reduction factor and transfer coefficient span two rows; the transmittance caption spans
        ' columns 3 to 5 of this row.
        THeader.addTCell(New Contents.Paragraph("<b>Building envelope<br>constructions</b>"), New Properties.AlignVertical("middle"), New Properties.MergeRows(3))
        THeader.addTCell(New Contents.Paragraph("<b>Area<br><br><br><br>A<sub>j</sub></b>"), New Properties.MergeRows(2))
        THeader.addTCell(New Contents.Paragraph("<b>Thermal transmittance</b>"), New Properties.AlignVertical("middle"), New Properties.MergeColumns(3))
        THeader.addTCell(New Contents.Paragraph("<b>Temper.<br>reduction<br>factor<br><br>b<sub>j</sub></b>"), New Properties.MergeRows(2))
        THeader.addTCell(New Contents.Paragraph("<b>Heat<br>transfer<br>coeff. by<br>transmittion<br>H<sub>T,j</sub></b>"), New Properties.MergeRows(2))

        THeader.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
        ' moveToTColumn counts from 1 here. Starting at column 3 skips column 1 and the area
        ' column, both still covered by merges, so the three cells land under the transmittance
        ' caption in columns 3, 4 and 5.
        THeader.moveToTColumn(3)
        THeader.addTCell(New Contents.Paragraph("<b>Calculated<br>value<br>U<sub>j</sub></b>"))
        THeader.addTCell(New Contents.Paragraph("<b>Reference<br>value<br>U<sub>N,rc,j</sub></b>"))
        THeader.addTCell(New Contents.Paragraph("<b>Fulfilled</b>"))

        THeader.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
        ' In the third row only column 1 is still merged, so starting at column 2 places six unit
        ' cells in columns 2 to 7. That includes the area column, whose two-row merge has ended.
        THeader.moveToTColumn(2)
        THeader.addTCell(New Contents.Paragraph("[m<sup>2</sup>]"))
        THeader.addTCell(New Contents.Paragraph("[W/(m2.K)]"))
        THeader.addTCell(New Contents.Paragraph("[W/(m2.K)]"))
        THeader.addTCell(New Contents.Paragraph("[yes/no]"))
        THeader.addTCell(New Contents.Paragraph("[-]"))
        THeader.addTCell(New Contents.Paragraph("[W/K]"))

        THeader.addTGrid("TYPE_INNER", 0.3)
        THeader.addTGrid("TYPE_OUTER", 1.3)
        __Table.addTHeader(THeader)

        '>1x7------------------------------------------------------------------------
        Dim lastRow As Integer = -1

        Dim TBody = New Contents.Tables.TBody
        With TBody
            .addTColumn(111)
            .addTColumn(59)
            .addTColumn(64)
            .addTColumn(64)
            .addTColumn(57)
            .addTColumn(59)
            .addTColumn(67)

            ' D is read row by row from 1 to D.Count; with zero rows the body gets no rows and no
            ' footer appears.
            For r As Integer = 1 To D.Count Step 1
                ' A column 1 value beginning with "&&" marks a caption. Replace removes every "&&"
                ' in the text, not only the prefix, and the caption cell spans all seven columns
                ' with padding 3.
                If D.Value(r, 1).StartsWith("&&") Then
                    .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("left"))
                    .addTCell(
                        New Contents.Paragraph(
                            D.Value(r, 1).replace("&&", "")
                        ),
                        New Properties.TextPadding(3),
                        New Properties.MergeColumns(7)
                    )

                ElseIf D.Value(r, 1) <> "@@Celkem" Then
                    .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))
                    ' Column 1 is left-aligned against the row's centre alignment. Columns 1, 4
                    ' and 5 use TextBox, and the other four use plain paragraphs.
                    .addTCell(New Contents.TextBox(D.Value(r, 1), New Properties.AlignHorizontal("left")))
                    .addTCell(New Contents.Paragraph(D.Value(r, 2)))
                    .addTCell(New Contents.Paragraph(D.Value(r, 3)))
                    .addTCell(New Contents.TextBox(D.Value(r, 4)))
                    .addTCell(New Contents.TextBox(D.Value(r, 5)))
                    .addTCell(New Contents.Paragraph(D.Value(r, 6)))
                    .addTCell(New Contents.Paragraph(D.Value(r, 7)))

                Else
                    ' The totals marker row is never drawn in the body; only its index is kept, so
                    ' if several rows match, the last one wins.
                    lastRow = r

                End If
            Next

            .addTGrid("TYPE_INNER", 0.3)
            .addTGrid("TYPE_OUTER", 1.3)
        End With
        __Table.addTBody(TBody)

        '>>1x7------------------------------------------------------------------------
        If lastRow > -1 Then
            Dim TFooter = New Contents.Tables.TFooter
            TFooter.addTColumn(111)
            TFooter.addTColumn(59)
            TFooter.addTColumn(64)
            TFooter.addTColumn(64)
            TFooter.addTColumn(57)
            TFooter.addTColumn(59)
            TFooter.addTColumn(67)

            TFooter.addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))
            TFooter.addTCell(
                New Contents.Paragraph(
                    "<b>Total</b>",
                    New Properties.AlignHorizontal("left")
                ),
                New Properties.ColorBack("#F0F0F0")
            )
            TFooter.addTCell(
                New Contents.Paragraph(
                    "<b>" + D.Value(lastRow, 2) + "</b>"
                )
            )
            TFooter.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
            TFooter.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
            TFooter.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
            TFooter.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
            TFooter.addTCell(
                New Contents.Paragraph(
                    "<b>" + D.Value(lastRow, 7) + "</b>"
                )
            )

            TFooter.addTGrid("TYPE_INNER", 0.3)
            TFooter.addTGrid("TYPE_OUTER", 1.3)
            __Table.addTFooter(TFooter)
        End If

        '-------------------------------------
    End Sub

End Class
End Namespace
