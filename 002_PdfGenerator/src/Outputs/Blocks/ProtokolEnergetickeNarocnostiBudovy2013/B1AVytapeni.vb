' Builds the heating block of the building energy-performance protocol. init clears the paragraph
' list, adds a heading and two footnotes, then replaces the table. The table has a three-row grey
' header over nine columns, followed by data rows taken from D for each row index from 1 to
' D.Count. A row whose first value is the reference-building marker goes into its own body, which
' is added to the table at once, and it leaves a caption row in the main body. The main body is
' attached only after the loop, so it follows every reference body.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013
Public Class B1AVytapeni
    Inherits Block
    ''' <summary>
    ''' Clearing first keeps a second call from appending duplicate paragraphs. The table needs no
    ''' clearing because addTable assigns a new one.
    ''' </summary>
    Public Overrides Sub init(ByVal D As PdfGenerator.Dataa.Data)
        __Paragraphs.Clear()
        Call Me.addParagraphs(D)
        Call Me.addTable(D)
    End Sub
    Private Sub addParagraphs(ByVal D As PdfGenerator.Dataa.Data)
        __Paragraphs.Add(New Contents.Paragraph("<b>b.1.a) vytápění</b>", New Properties.TextSize(12), New Properties.AlignHorizontal("left")))

        __Paragraphs.Add(New Contents.Paragraph("<u>Poznámka:</u>", New Properties.TextSize(10), New Properties.AlignHorizontal("left")))
        ' The two footnotes are tied to the table by number: 1) marks the x in the reference row,
        ' and 2) marks the generation-efficiency header cell.
        __Paragraphs.Add(New Contents.Paragraph("<sup>1)</sup> symbol <b>x</b> znamená, že není nastaven požadavek na referenční hodnotu" &
                                               "<br><sup>2)</sup> v případě soustavy zásobování tepelnou energií se nevyplňuje",
                                                New Properties.TextSize(10), New Properties.AlignHorizontal("left")))


    End Sub
    Private Sub addTable(ByVal D As PdfGenerator.Dataa.Data)
        __Table = New Contents.Tables.Table
        __Table.rowsMin = 3

        Dim THEAD As New Contents.Tables.THeader
        ' The column widths sum to 481, the same total used by the other two blocks. Each body
        ' below repeats this exact list so its columns line up with the header.
        THEAD.addTColumn(93)
        THEAD.addTColumn(66)
        THEAD.addTColumn(66)
        THEAD.addTColumn(48)
        THEAD.addTColumn(48)
        THEAD.addTColumn(31)
        THEAD.addTColumn(31)
        THEAD.addTColumn(49)
        THEAD.addTColumn(49)
        THEAD.addTRow(New Properties.TextSize(10),
                     New Properties.AlignHorizontal("center"),
                     New Properties.AlignVertical("top"),
                     New Properties.ColorBack("#F0F0F0"), 70)

        ' Column 1 spans all three header rows, and columns 2 to 5, 8 and 9 span two. That leaves
        ' only columns 6 and 7 open in row 2, and only columns 2 to 9 open in row 3.
        THEAD.addTCell(New Contents.Paragraph("<b>Hodnocená<br>budova/zóna</b>"), New Properties.AlignVertical("middle"), New properties.MergeRows(3))
        THEAD.addTCell(New Contents.Paragraph("<b>Typ zdroje</b>"), New Properties.MergeRows(2))
        THEAD.addTCell(New Contents.Paragraph("<b>Energo-<br>nositel</b>"), New Properties.MergeRows(2))

        THEAD.addTCell(New Contents.Paragraph("<b>Pokrytí<br>dílčí<br>potřeby<br>energie<br>na vytá-<br>pění</b>"), New Properties.MergeRows(2))

        THEAD.addTCell(New Contents.Paragraph("<b>Jmeno-<br>vitý<br>tepelný<br>výkon</b>"), New Properties.MergeRows(2))

        THEAD.addTCell(New Contents.Paragraph("<b>Účinnost<br>výroby<br>energie<br>zdrojem<br>tepla<sup>2)</sup></b>"), New Properties.MergeColumns(2))
        THEAD.addTCell(New Contents.Paragraph("<b>Účinnost<br>distribu-<br>ce<br>energie<br>na<br>vytápění<br>η<sub>H,dis</sub></b>"), New Properties.MergeRows(2))
        THEAD.addTCell(New Contents.Paragraph("<b>Účinnost<br>sdílení<br>energie<br>na<br>vytápění<br><br>η<sub>H,em</sub></b>"), New Properties.MergeRows(2))

        THEAD.addTRow(New Properties.TextSize(9),
                     New Properties.AlignHorizontal("center"),
                     New Properties.ColorBack("#F0F0F0"))
        ' Column indices start at 1, so moving to 6 puts η_H,gen in column 6 and COP in column 7,
        ' directly under the cell merged across both.
        THEAD.moveToTColumn(6)
        THEAD.addTCell(New Contents.Paragraph("<b>η<sub>H,gen</sub></b>"))
        THEAD.addTCell(New Contents.Paragraph("<b>COP</b>"))

        THEAD.addTRow(New Properties.TextSize(10),
                     New Properties.AlignHorizontal("center"),
                     New Properties.ColorBack("#F0F0F0"))
        ' Skipping to column 2 passes the three-row merge, and the eight unit cells fill columns 2
        ' through 9 in order. Adding or removing a column means editing this list too.
        THEAD.moveToTColumn(2)
        THEAD.addTCell(New Contents.Paragraph("[-]"))
        THEAD.addTCell(New Contents.Paragraph("[-]"))

        THEAD.addTCell(New Contents.Paragraph("[%]"))
        THEAD.addTCell(New Contents.Paragraph("[kW]"))
        THEAD.addTCell(New Contents.Paragraph("[%]"))
        THEAD.addTCell(New Contents.Paragraph("[-]"))
        THEAD.addTCell(New Contents.Paragraph("[%]"))
        THEAD.addTCell(New Contents.Paragraph("[%]"))

        THEAD.addTGrid("TYPE_INNER", 0.3)
        THEAD.addTGrid("TYPE_HORIZONTAL", 0.3, 1, True)
        THEAD.addTGrid("TYPE_VERTICAL", 0.3, 6, True)
        THEAD.addTGrid("TYPE_OUTER", 1.3)

        __Table.addTHeader(THEAD)

        Dim TBODY1 As New Contents.Tables.TBody
        With TBODY1
            .addTColumn(93)
            .addTColumn(66)
            .addTColumn(66)
            .addTColumn(48)
            .addTColumn(48)
            .addTColumn(31)
            .addTColumn(31)
            .addTColumn(49)
            .addTColumn(49)

            ' Rows are read 1-based. When D.Count is 0 the loop does nothing and the main body has
            ' no rows.
            For i As Integer = 1 To D.Count
                ' The match is exact on the whole first value, so any other text, including the
                ' plain label without the prefix, falls to the normal-row branch.
                If D.Value(i, 1) = "@@Referenční budova" Then
                    Dim TBODY2 As New Contents.Tables.TBody
                    TBODY2.addTColumn(93)
                    TBODY2.addTColumn(66)
                    TBODY2.addTColumn(66)
                    TBODY2.addTColumn(48)
                    TBODY2.addTColumn(48)
                    TBODY2.addTColumn(31)
                    TBODY2.addTColumn(31)


                    TBODY2.addTColumn(49)
                    TBODY2.addTColumn(49)
                    ' The reference row keeps the header widths. It holds x placeholders on a
                    ' lighter grey in columns 2 to 5, and only columns 6 to 9 are taken from D, at
                    ' text size 9.
                    TBODY2.addTRow(New Properties.TextSize(10),
                                 New Properties.AlignHorizontal("center"))

                    TBODY2.addTCell(New Contents.Paragraph("Referenční budova",
                                                          New Properties.AlignHorizontal("left")))

                    TBODY2.addTCell(New Contents.Paragraph("<b>x</b><sup>1)</sup>"), New properties.ColorBack("#F9F9F9"))
                    TBODY2.addTCell(New Contents.Paragraph("<b>x</b>"), New properties.ColorBack("#F9F9F9"))
                    TBODY2.addTCell(New Contents.Paragraph("<b>x</b>"), New properties.ColorBack("#F9F9F9"))
                    TBODY2.addTCell(New Contents.Paragraph("<b>x</b>"), New properties.ColorBack("#F9F9F9"))
                    TBODY2.addTCell(New Contents.Paragraph(D.Value(i, 6), New properties.TextSize(9)))
                    TBODY2.addTCell(New Contents.Paragraph(D.Value(i, 7), New properties.TextSize(9)))
                    TBODY2.addTCell(New Contents.Paragraph(D.Value(i, 8), New properties.TextSize(9)))
                    TBODY2.addTCell(New Contents.Paragraph(D.Value(i, 9), New properties.TextSize(9)))

                    TBODY2.addTGrid("TYPE_INNER", 0.3)
                    TBODY2.addTGrid("TYPE_VERTICAL", 0.3, 6, True)
                    TBODY2.addTGrid("TYPE_OUTER", 1.3)

                    ' This body is added inside the loop and TBODY1 only after it, so the
                    ' reference row prints above the assessed rows. Rows of D that come before the
                    ' marker still land in TBODY1, so they print after the reference row but above
                    ' the caption.
                    __Table.addTBody(TBODY2)

                    .addTRow(New Properties.TextSize(10),
                     New Properties.AlignHorizontal("left"))
                    ' The caption spans all nine columns so that the following assessed rows sit
                    ' under a single label.
                    .addTCell(New Contents.Paragraph("Hodnocená budova/zóna:"), New Properties.TextPadding(3), New Properties.MergeColumns(9))
                Else
                    .addTRow(New Properties.TextSize(9),
                            New Properties.AlignHorizontal("center"))
                    .addTCell(New Contents.Paragraph(D.Value(i, 1),
                                                     New Properties.AlignHorizontal("left")))
                    .addTCell(New Contents.TextBoxMultiline(D.Value(i, 2), 40))
                    .addTCell(New Contents.Paragraph(D.Value(i, 3)))
                    .addTCell(New Contents.TextBox(D.Value(i, 4)))
                    .addTCell(New Contents.TextBox(D.Value(i, 5)))
                    .addTCell(New Contents.Paragraph(D.Value(i, 6)))
                    .addTCell(New Contents.Paragraph(D.Value(i, 7)))
                    .addTCell(New Contents.Paragraph(D.Value(i, 8)))
                    .addTCell(New Contents.Paragraph(D.Value(i, 9)))
                End If
            Next
            .addTGrid("TYPE_INNER", 0.3)
            .addTGrid("TYPE_VERTICAL", 0.3, 6, True)
            .addTGrid("TYPE_OUTER", 1.3)
        End With
        __Table.addTBody(TBODY1)
    End Sub
End Class
End Namespace
