' Builds the cooling block on the same layout scheme as the heating block. init clears the
' paragraph list, adds the heading and then assigns a new table. The header has two grey rows over
' eight columns, with no column merge. Each row of D becomes a body row, except a row marked as
' the reference building. That row becomes a separate body added to the table at once and leaves a
' caption row in the main body, which is added after the loop.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013
Public Class B2AChlazeni
    Inherits Block
    Public Overrides Sub init(ByVal D As PdfGenerator.Dataa.Data)
        __Paragraphs.Clear()
        Call Me.addParagraphs(D)
        Call Me.addTable(D)
    End Sub
    ''' <summary>
    ''' Only the heading is added. No footnote note appears here, and the x cells of the reference
    ''' row carry no footnote mark.
    ''' </summary>
    Private Sub addParagraphs(ByVal D As PdfGenerator.Dataa.Data)
        __Paragraphs.Add(New Contents.Paragraph("<b>b.2.a) chlazení</b>", New Properties.TextSize(12), New Properties.AlignHorizontal("left")))
    End Sub
    Private Sub addTable(ByVal D As PdfGenerator.Dataa.Data)
        __Table = New Contents.Tables.Table
        __Table.rowsMin = 3

        Dim THEAD As New Contents.Tables.THeader

        ' The eight widths again total 481, matching the heating and requirement tables, and each
        ' body below repeats them so the columns align.
        THEAD.addTColumn(91)
        THEAD.addTColumn(70)
        THEAD.addTColumn(70)
        THEAD.addTColumn(50)
        THEAD.addTColumn(50)
        THEAD.addTColumn(50)
        THEAD.addTColumn(50)
        THEAD.addTColumn(50)

        THEAD.addTRow(New Properties.TextSize(10),
                     New Properties.AlignHorizontal("center"),
                     New Properties.AlignVertical("top"),
                     New Properties.ColorBack("#F0F0F0"))

        THEAD.addTCell(New Contents.Paragraph("<b>Hodnocená<br>budova/zóna</b>"), New Properties.AlignVertical("middle"), New properties.MergeRows(2))
        THEAD.addTCell(New Contents.Paragraph("<b>Typ<br>systému<br>chlazení</b>"))
        THEAD.addTCell(New Contents.Paragraph("<b>Energo-<br>nositel</b>"))

        THEAD.addTCell(New Contents.Paragraph("<b>Pokrytí<br>dílčí<br>potřeby<br>energie<br>na<br>chlaze-<br>ní</b>"))
        THEAD.addTCell(New Contents.Paragraph("<b>Jmeno-<br>vitý<br>chladící<br>výkon</b>"))
        THEAD.addTCell(New Contents.Paragraph("<b>Chladi-<br>cí<br>faktor<br>zdroje<br>chladu<br><br>EER<sub>C,gen</sub></b>"))
        THEAD.addTCell(New Contents.Paragraph("<b>Účinnost<br>distri-<br>buce<br>energie<br>na<br>chlazení<br>η<sub>C,dis</sub></b>"))
        THEAD.addTCell(New Contents.Paragraph("<b>Účinnost<br>sdílení<br>energie<br>na<br>chlazení<br><br>η<sub>C,em</sub></b>"))

        THEAD.addTRow(New Properties.TextSize(10),
                     New Properties.AlignHorizontal("center"),
                     New Properties.ColorBack("#F0F0F0"))

        ' Column 1 spans both header rows, so the units row starts at 2 and its seven cells fill
        ' columns 2 to 8. Unlike the heating table, the header has no vertical or horizontal grid.
        THEAD.moveToTColumn(2)

        THEAD.addTCell(New Contents.Paragraph("[-]"))
        THEAD.addTCell(New Contents.Paragraph("[-]"))


        THEAD.addTCell(New Contents.Paragraph("[%]"))
        THEAD.addTCell(New Contents.Paragraph("[kW]"))
        THEAD.addTCell(New Contents.Paragraph("[-]"))
        THEAD.addTCell(New Contents.Paragraph("[%]"))
        THEAD.addTCell(New Contents.Paragraph("[%]"))


        THEAD.addTGrid("TYPE_INNER", 0.3)
        THEAD.addTGrid("TYPE_OUTER", 1.3)

        __Table.addTHeader(THEAD)

        Dim TBODY1 As New Contents.Tables.TBody
        With TBODY1

            .addTColumn(91)
            .addTColumn(70)
            .addTColumn(70)


            .addTColumn(50)
            .addTColumn(50)
            .addTColumn(50)
            .addTColumn(50)
            .addTColumn(50)

            ' Rows run from 1 to D.Count, and an empty D yields a main body with no rows.
            For i As Integer = 1 To D.Count
                ' Only an exact match of the whole first value selects the reference branch.
                If D.Value(i, 1) = "@@Referenční budova" Then
                    Dim TBODY2 As New Contents.Tables.TBody
                    TBODY2.addTColumn(91)
                    TBODY2.addTColumn(70)
                    TBODY2.addTColumn(70)

                    TBODY2.addTColumn(50)
                    TBODY2.addTColumn(50)
                    TBODY2.addTColumn(50)
                    TBODY2.addTColumn(50)
                    TBODY2.addTColumn(50)
                    ' The reference row shows x on lighter grey in columns 2 to 5, and values 6 to
                    ' 8 of D at text size 9.
                    TBODY2.addTRow(New Properties.TextSize(10),
                                 New Properties.AlignHorizontal("center"))

                    TBODY2.addTCell(New Contents.Paragraph("Referenční budova",
                                                          New Properties.AlignHorizontal("left")))

                    TBODY2.addTCell(New Contents.Paragraph("<b>x</b>"), New properties.ColorBack("#F9F9F9"))
                    TBODY2.addTCell(New Contents.Paragraph("<b>x</b>"), New properties.ColorBack("#F9F9F9"))
                    TBODY2.addTCell(New Contents.Paragraph("<b>x</b>"), New properties.ColorBack("#F9F9F9"))
                    TBODY2.addTCell(New Contents.Paragraph("<b>x</b>"), New properties.ColorBack("#F9F9F9"))
                    TBODY2.addTCell(New Contents.Paragraph(D.Value(i, 6), New properties.TextSize(9)))
                    TBODY2.addTCell(New Contents.Paragraph(D.Value(i, 7), New properties.TextSize(9)))
                    TBODY2.addTCell(New Contents.Paragraph(D.Value(i, 8), New properties.TextSize(9)))
                    TBODY2.addTGrid("TYPE_INNER", 0.3)
                    TBODY2.addTGrid("TYPE_OUTER", 1.3)

                    ' This body is added while looping and TBODY1 only after it, so the reference
                    ' row prints above every assessed row, including rows of D that came before
                    ' the marker.
                    __Table.addTBody(TBODY2)

                    .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
                    ' The caption merges 8 columns here, against 9 in the heating table, matching
                    ' each table's column count.
                    .addTCell(New Contents.Paragraph("Hodnocená budova/zóna:"), New Properties.TextPadding(3), New Properties.MergeColumns(8))
                Else

                    .addTRow(New Properties.TextSize(9),
                            New Properties.AlignHorizontal("center"))

                    .addTCell(New Contents.Paragraph(D.Value(i, 1), New Properties.AlignHorizontal("left")))
                    ' As in the heating table, column 2 is a multiline box with 40 as its second
                    ' argument, and columns 4 and 5 are TextBox cells.
                    .addTCell(New Contents.TextBoxMultiline(D.Value(i, 2), 40))
                    .addTCell(New Contents.Paragraph(D.Value(i, 3)))
                    .addTCell(New Contents.TextBox(D.Value(i, 4)))
                    .addTCell(New Contents.TextBox(D.Value(i, 5)))
                    .addTCell(New Contents.Paragraph(D.Value(i, 6)))
                    .addTCell(New Contents.Paragraph(D.Value(i, 7)))
                    .addTCell(New Contents.Paragraph(D.Value(i, 8)))
                End If
            Next
            .addTGrid("TYPE_INNER", 0.3)
            .addTGrid("TYPE_OUTER", 1.3)
        End With
        __Table.addTBody(TBODY1)
    End Sub
End Class
End Namespace
