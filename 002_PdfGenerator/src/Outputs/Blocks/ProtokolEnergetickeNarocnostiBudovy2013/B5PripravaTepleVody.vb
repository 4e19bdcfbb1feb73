' Builds two PDF blocks about domestic hot water. The first is a detailed table of hot water
' systems per building or zone. The second is a table checking source efficiency against a
' required value. In both, init clears the paragraphs, adds a heading and a note through
' addParagraphs, and then calls addTable to build a new __Table from D. Only the first block
' treats the "@@Referenční budova" marker row specially and sizes its first column from the text
' length.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013
''' <summary>
''' Produces a three-row header over ten columns, a separate body for a marker row and a main body
''' for all other rows.
''' </summary>
Public Class B5APripravaTepleVody
    Inherits Block

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Paragraphs are added before the table, and clearing them first keeps repeated init calls
    ''' from duplicating the heading and note.
    ''' </summary>
    Public Overrides Sub init(D As Dataa.Data)
        Me.__Paragraphs.Clear()
        addParagraphs(D)
        addTable(D)
    End Sub

    Private Sub addParagraphs(D As Dataa.Data)
        __Paragraphs.Add(New Contents.Paragraph("<b>b.5.a) příprava teplé vody (TV)</b>", New Properties.TextSize(12), New Properties.AlignHorizontal("left")))
        __Paragraphs.Add(New Contents.Paragraph("<u>Poznámka:</u>", New Properties.TextSize(10), New Properties.AlignHorizontal("left")))
        ' This footnote matches the superscript "1)" in the efficiency header cell of the table.
        __Paragraphs.Add(New Contents.Paragraph("<sup>1)</sup> v případě soustavy zásobování tepelnou energií se nevyplňuje", New Properties.TextSize(10), New Properties.AlignHorizontal("justified")))
    End Sub

    Private Sub addTable(D As Dataa.Data)
        __Table = New Contents.Tables.Table
        __Table.rowsMin = 3

        Dim tHeader As New Contents.Tables.THeader

        ' The ten widths total 481, the same as the other tables in this folder. They are repeated
        ' in the body and reference body, and all copies must change together.
        tHeader.addTColumn(91)
        tHeader.addTColumn(58)
        tHeader.addTColumn(46)
        tHeader.addTColumn(48)
        tHeader.addTColumn(40)
        tHeader.addTColumn(40)
        tHeader.addTColumn(31)
        tHeader.addTColumn(31)
        tHeader.addTColumn(48)
        tHeader.addTColumn(48)

        tHeader.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.AlignVertical("top"),
                        New Properties.ColorBack("#F0F0F0"), 80)
        ' Column 1 spans all three header rows, and columns 2 to 6, 9 and 10 span the first two.
        ' Only columns 7 and 8 get cells in the second row.
        tHeader.addTCell(New Contents.Paragraph("<b>Hodnocená<br>budova/zóna</b>"), New Properties.AlignVertical("middle"), New Properties.MergeRows(3))
        tHeader.addTCell(New Contents.Paragraph("<b>Systém<br>přípravy<br>TV v<br>budově</b>"), New Properties.MergeRows(2))
        tHeader.addTCell(New Contents.Paragraph("<b>Energo-<br>nositel</b>"), New Properties.MergeRows(2))
        tHeader.addTCell(New Contents.Paragraph("<b>Pokrytí<br>dílčí<br>potřeby<br>energie<br>na<br>přípravu<br>teplé<br>vody</b>"), New Properties.MergeRows(2))
        tHeader.addTCell(New Contents.Paragraph("<b>Jmen.<br>příkon<br>pro<br>ohřev<br>TV</b>"), New Properties.MergeRows(2))
        tHeader.addTCell(New Contents.Paragraph("<b>Objem<br>zásob-<br>níku<br>TV</b>"), New Properties.MergeRows(2))
        ' This heading covers columns 7 and 8 together. The second header row then splits it into
        ' the η and COP sub-headings.
        tHeader.addTCell(New Contents.Paragraph("<b>Účinnost<br>zdroje<br>tepla pro<br>přípravu<br>teplé<br>vody<sup>1)</sup></b>"), New Properties.MergeColumns(2))
        tHeader.addTCell(New Contents.Paragraph("<b>Měrná<br>tepelná<br>ztráta<br>zásobní-<br>ku teplé<br>vody<br><br>Q<sub>W,st</sub></b>"), New Properties.MergeRows(2))
        tHeader.addTCell(New Contents.Paragraph("<b>Měrná<br>tepelná<br>ztráta<br>rozvodů<br>teplé<br>vody<br><br>Q<sub>W,dis</sub></b>"), New Properties.MergeRows(2))

        tHeader.addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"), 20)
        ' Jumping straight to column 7 leaves columns 1 to 6 to the cells merged down from the
        ' first row.
        tHeader.moveToTColumn(7)
        tHeader.addTCell(New Contents.Paragraph("<b>η<sub>W,gen</sub></b>"))
        tHeader.addTCell(New Contents.Paragraph("<b>COP</b>"))

        tHeader.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
        ' Column 1 is covered by its three-row merge, so the nine unit cells fill columns 2 to 10.
        tHeader.moveToTColumn(2)
        tHeader.addTCell(New Contents.Paragraph("[-]"))
        tHeader.addTCell(New Contents.Paragraph("[-]"))
        tHeader.addTCell(New Contents.Paragraph("[%]"))
        tHeader.addTCell(New Contents.Paragraph("[kW]"))
        tHeader.addTCell(New Contents.Paragraph("[litry]"))
        tHeader.addTCell(New Contents.Paragraph("[%]"))
        tHeader.addTCell(New Contents.Paragraph("[-]"))
        tHeader.addTCell(New Contents.Paragraph("[Wh/l.d]"))
        tHeader.addTCell(New Contents.Paragraph("[Wh/m.d]"))

        tHeader.addTGrid("TYPE_INNER", 0.3)
        ' Besides the inner and outer grids, the header gets extra horizontal and vertical
        ' entries. The body and reference body repeat only the vertical one, with the same
        ' arguments, so that line continues down the table.
        tHeader.addTGrid("TYPE_HORIZONTAL", 0.3, 1, True)
        tHeader.addTGrid("TYPE_VERTICAL", 0.3, 7, True)
        tHeader.addTGrid("TYPE_OUTER", 1.3)

        __Table.addTHeader(tHeader)

        Dim tBody As New Contents.Tables.TBody
        With tBody
            .addTColumn(91)
            .addTColumn(58)
            .addTColumn(46)
            .addTColumn(48)
            .addTColumn(40)
            .addTColumn(40)
            .addTColumn(31)
            .addTColumn(31)
            .addTColumn(48)
            .addTColumn(48)

            For i = 1 To D.Count
                ' A marker row becomes its own body with a label row in the main body. It is never
                ' rendered as an ordinary data row.
                If D.Value(i, 1) = "@@Referenční budova" Then
                    Dim tBodyReference As New Contents.Tables.TBody

                    tBodyReference.addTColumn(91)
                    tBodyReference.addTColumn(58)
                    tBodyReference.addTColumn(46)
                    tBodyReference.addTColumn(48)
                    tBodyReference.addTColumn(40)
                    tBodyReference.addTColumn(40)
                    tBodyReference.addTColumn(31)
                    tBodyReference.addTColumn(31)
                    tBodyReference.addTColumn(48)
                    tBodyReference.addTColumn(48)

                    tBodyReference.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
                    tBodyReference.addTCell(New Contents.Paragraph("Referenční budova", New Properties.AlignHorizontal("left")))
                    ' The five shaded "x" cells fill columns 2 to 6. Columns 7 to 10 then come
                    ' from D, so a marker row needs values in columns 7 to 10.
                    tBodyReference.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                    tBodyReference.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                    tBodyReference.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                    tBodyReference.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                    tBodyReference.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                    tBodyReference.addTCell(New Contents.Paragraph(D.Value(i, 7), New Properties.TextSize(9)))
                    tBodyReference.addTCell(New Contents.Paragraph(D.Value(i, 8), New Properties.TextSize(9)))
                    tBodyReference.addTCell(New Contents.Paragraph(D.Value(i, 9), New Properties.TextSize(9)))
                    tBodyReference.addTCell(New Contents.Paragraph(D.Value(i, 10), New Properties.TextSize(9)))

                    tBodyReference.addTGrid("TYPE_INNER", 0.3)
                    tBodyReference.addTGrid("TYPE_VERTICAL", 0.3, 7, True)
                    tBodyReference.addTGrid("TYPE_OUTER", 1.3)

                    ' The reference body is added during the loop, before the main body that is
                    ' added after it, so it precedes all ordinary rows in the table.
                    __Table.addTBody(tBodyReference)

                    .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
                    ' Merging 10 columns stretches the label across the whole table.
                    .addTCell(New Contents.Paragraph("Hodnocená budova/zóna:"), New Properties.TextPadding(3), New Properties.MergeColumns(10))
                Else
                    .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))
                    ' The first column's box height follows the length of the building or zone
                    ' text, so long names get taller boxes.
                    Dim h As Integer = calculateHeightOfTextBoxMultiline(D.Value(i, 1))
                    .addTCell(New Contents.TextBoxMultiline(D.Value(i, 1), New Properties.AlignHorizontal("left"), h))
                    ' Column 2 keeps a fixed 40, independent of its text length.
                    .addTCell(New Contents.TextBoxMultiline(D.Value(i, 2), New Properties.TextSize(9), 40))
                    .addTCell(New Contents.Paragraph(D.Value(i, 3)))
                    .addTCell(New Contents.TextBox(D.Value(i, 4)))
                    .addTCell(New Contents.TextBox(D.Value(i, 5)))
                    .addTCell(New Contents.Paragraph(D.Value(i, 6)))
                    .addTCell(New Contents.Paragraph(D.Value(i, 7)))
                    .addTCell(New Contents.Paragraph(D.Value(i, 8)))
                    .addTCell(New Contents.Paragraph(D.Value(i, 9)))
                    .addTCell(New Contents.Paragraph(D.Value(i, 10)))
                End If
            Next

            .addTGrid("TYPE_INNER", 0.3)
            .addTGrid("TYPE_VERTICAL", 0.3, 7, True)
            .addTGrid("TYPE_OUTER", 1.3)
        End With

        __Table.addTBody(tBody)
    End Sub

    ''' <summary>
    ''' Starts from 21 and adds 10 for each started block of 14 characters beyond the first 14. For
    ''' example, length 30 gives Ceiling(16/14) = 2, so 21 + 20 = 41. Lengths 1 to 14 give Ceiling
    ''' of a value from just below 0 up to 0, which is 0, so the result is 21. Length 15 gives 31,
    ''' and so does 28. An empty string gives Ceiling(-1) = -1, so the result is 11.
    ''' </summary>
    Private Function calculateHeightOfTextBoxMultiline(value As String) As Integer
        Dim h0 As Integer = 21
        Dim length As Integer = value.Length

        ' "/" is floating-point division in Visual Basic, so Ceiling rounds up partial blocks
        ' instead of truncating them.
        Return CInt(h0 + Math.Ceiling((length - 14) / 14) * 10)
    End Function
End Class

''' <summary>
''' Produces a five-column table with one row per entry in D, and no marker handling.
''' </summary>
Public Class B5BPozadavkyNaUcinnostTechnickehoSystemuKPripraveTepleVody
    Inherits Block

    Public Sub New()
    End Sub

    Public Overrides Sub init(D As Dataa.Data)
        Me.__Paragraphs.Clear()
        addParagraphs(D)
        addTable(D)
    End Sub

    Private Sub addParagraphs(D As Dataa.Data)
        __Paragraphs.Add(New Contents.Paragraph("<b>b.5.b) požadavky na účinnost technického systému k přípravě teplé vody</b>", New Properties.TextSize(12), New Properties.AlignHorizontal("left")))
        __Paragraphs.Add(New Contents.Paragraph("<u>Poznámka:</u>", New Properties.TextSize(10), New Properties.AlignHorizontal("left")))
        ' The note is long running text, so it is justified rather than left-aligned like the
        ' heading.
        __Paragraphs.Add(New Contents.Paragraph("Hodnocení splnění požadavku je vyžadováno jen u větší změny dokončené budovy a při jiné, než větší změně dokončené budovy v případě plnění požadavku na energetickou náročnost budovy podle § 6 odst. 2 písm. c).", New Properties.TextSize(10), New Properties.AlignHorizontal("justified")))
    End Sub

    Private Sub addTable(D As Dataa.Data)
        ' Unlike the other tables in this folder, no rowsMin is set here.
        __Table = New Contents.Tables.Table

        Dim tHeader As New Contents.Tables.THeader

        ' These five widths also total 481 and are repeated in the body below.
        tHeader.addTColumn(127)
        tHeader.addTColumn(114)
        tHeader.addTColumn(86)
        tHeader.addTColumn(93)
        tHeader.addTColumn(61)

        tHeader.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.AlignVertical("top"),
                        New Properties.ColorBack("#F0F0F0"))
        ' Only column 1 spans both header rows, so the units row starts at column 2.
        tHeader.addTCell(New Contents.Paragraph("<b>Hodnocená<br>budova/zóna</b>"), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))
        tHeader.addTCell(New Contents.Paragraph("<b>Typ systému<br>k přípravě<br>teplé vody</b>"))
        tHeader.addTCell(New Contents.Paragraph("<b>Účinnost<br>zdroje tepla<br>pro přípravu<br>teplé vody<br>η<sub>W,gen</sub><br>nebo COP<sub>W,gen</sub></b>"))
        tHeader.addTCell(New Contents.Paragraph("<b>Účinnost<br>referenčního<br>zdroje tepla pro<br>přípravu teplé<br>vody η<sub>W,gen,rq</sub><br>nebo COP<sub>W,gen</sub></b>"))
        tHeader.addTCell(New Contents.Paragraph("<b>Požadavek<br>splněn</b>"))

        tHeader.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
        tHeader.moveToTColumn(2)
        tHeader.addTCell(New Contents.Paragraph("[-]"))
        tHeader.addTCell(New Contents.Paragraph("[%]"))
        tHeader.addTCell(New Contents.Paragraph("[%]"))
        tHeader.addTCell(New Contents.Paragraph("[ano/ne]"))

        tHeader.addTGrid("TYPE_INNER", 0.3)
        tHeader.addTGrid("TYPE_OUTER", 1.3)

        __Table.addTHeader(tHeader)

        Dim tBody As New Contents.Tables.TBody
        With tBody
            .addTColumn(127)
            .addTColumn(114)
            .addTColumn(86)
            .addTColumn(93)
            .addTColumn(61)

            ' Every row of D, including one whose first column is the marker text, becomes an
            ' ordinary five-cell row, and columns 1 to 5 are read from each.
            For i = 1 To D.Count
                .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))
                .addTCell(New Contents.TextBox(D.Value(i, 1), New Properties.AlignHorizontal("left")))
                .addTCell(New Contents.TextBox(D.Value(i, 2)))
                .addTCell(New Contents.TextBox(D.Value(i, 3)))
                .addTCell(New Contents.TextBox(D.Value(i, 4)))
                .addTCell(New Contents.TextBox(D.Value(i, 5)))
            Next

            .addTGrid("TYPE_INNER", 0.3)
            .addTGrid("TYPE_OUTER", 1.3)
        End With

        ' The body is added after the header, so header rows come before the data rows.
        __Table.addTBody(tBody)
    End Sub

End Class

End Namespace
