' Builds one PDF table block listing dehumidification system parameters for each assessed building
' or zone. init clears the block's paragraphs and then calls addTable, which replaces __Table with
' a new table made of a two-row header and a body filled from D. A data row whose first column
' equals the "@@Referenční budova" marker is not drawn as a data row. Instead it produces a
' separate body, added to the table at once, plus a full-width label row in the main body. The
' main body is added last.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013
''' <summary>
''' Adds no paragraphs, so __Table is the block's only output.
''' </summary>
Public Class B4UpravaVlhkostiVzduchuOdvlhceni
    Inherits Block

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Clearing __Paragraphs first means repeated init calls do not stack up content, and addTable
    ''' assigns a fresh __Table each time.
    ''' </summary>
    Public Overrides Sub init(D As Dataa.Data)
        Me.__Paragraphs.Clear()
        addTable(D)
    End Sub

    ''' <summary>
    ''' Every column width here appears three times: in the header, the main body and the reference
    ''' body. Each copy totals 481, and a change to one column has to be made in all three so the
    ''' columns stay aligned.
    ''' </summary>
    Private Sub addTable(D As Dataa.Data)
        __Table = New Contents.Tables.Table
        __Table.rowsMin = 3

        Dim tHeader As New Contents.Tables.THeader

        tHeader.addTColumn(92)
        tHeader.addTColumn(68)
        tHeader.addTColumn(68)
        tHeader.addTColumn(49)
        tHeader.addTColumn(49)
        tHeader.addTColumn(53)
        tHeader.addTColumn(49)
        tHeader.addTColumn(53)

        tHeader.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.AlignVertical("top"),
                    New Properties.ColorBack("#F0F0F0"))
        ' This cell spans both header rows, so the second header row has no cell for column 1.
        tHeader.addTCell(New Contents.Paragraph("<b>Hodnocená<br>budova/zóna</b>"), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))
        tHeader.addTCell(New Contents.Paragraph("<b>Typ<br>systému<br>odvlhčení</b>"))
        tHeader.addTCell(New Contents.Paragraph("<b>Energo-<br>nositel</b>"))
        tHeader.addTCell(New Contents.Paragraph("<b>Jmen.<br>elektr.<br>příkon</b>"))
        tHeader.addTCell(New Contents.Paragraph("<b>Jmen.<br>tepelný<br>výkon</b>"))
        tHeader.addTCell(New Contents.Paragraph("<b>Pokrytí<br>dílčí<br>potřeby<br>energie<br>na<br>úpravu<br>odvlhčení</b>"))
        tHeader.addTCell(New Contents.Paragraph("<b>Jmen.<br>chladící<br>výkon</b>"))
        tHeader.addTCell(New Contents.Paragraph("<b>Účinnost<br>zdroje<br>úpravy<br>vlhkosti<br>systému<br>odvlhčení<br>η<sub>RH-,gen</sub></b>"))

        tHeader.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
        ' Column numbers are 1-based. Jumping to column 2 skips the slot already covered by the
        ' merged cell above, so the seven unit cells fill columns 2 to 8.
        tHeader.moveToTColumn(2)
        tHeader.addTCell(New Contents.Paragraph("[-]"))
        tHeader.addTCell(New Contents.Paragraph("[-]"))
        tHeader.addTCell(New Contents.Paragraph("[kW]"))
        tHeader.addTCell(New Contents.Paragraph("[kW]"))
        tHeader.addTCell(New Contents.Paragraph("[%]"))
        tHeader.addTCell(New Contents.Paragraph("[kW]"))
        tHeader.addTCell(New Contents.Paragraph("[%]"))

        tHeader.addTGrid("TYPE_INNER", 0.3)
        tHeader.addTGrid("TYPE_OUTER", 1.3)

        __Table.addTHeader(tHeader)

        Dim tBody As New Contents.Tables.TBody
        With tBody
            .addTColumn(92)
            .addTColumn(68)
            .addTColumn(68)
            .addTColumn(49)
            .addTColumn(49)
            .addTColumn(53)
            .addTColumn(49)
            .addTColumn(53)

            ' D is read with 1-based row and column indexes, and each row must supply columns 1 to
            ' 8. When D.Count is 0 the loop does not run and the main body gets no rows.
            For i = 1 To D.Count
                ' Each marker row creates its own reference body and label row. Two marker rows
                ' therefore give two of each.
                If D.Value(i, 1) = "@@Referenční budova" Then
                    Dim tBodyReference As New Contents.Tables.TBody

                    tBodyReference.addTColumn(92)
                    tBodyReference.addTColumn(68)
                    tBodyReference.addTColumn(68)
                    tBodyReference.addTColumn(49)
                    tBodyReference.addTColumn(49)
                    tBodyReference.addTColumn(53)
                    tBodyReference.addTColumn(49)
                    tBodyReference.addTColumn(53)

                    tBodyReference.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
                    tBodyReference.addTCell(New Contents.Paragraph("Referenční budova", New Properties.AlignHorizontal("left")))
                    ' The six shaded "x" cells fill columns 2 to 7, so D's columns 2 to 7 are
                    ' ignored for the marker row.
                    tBodyReference.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                    tBodyReference.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                    tBodyReference.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                    tBodyReference.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                    tBodyReference.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                    tBodyReference.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                    ' Only column 8 of the marker row is taken from D.
                    tBodyReference.addTCell(New Contents.Paragraph(D.Value(i, 8), New Properties.TextSize(9)))

                    tBodyReference.addTGrid("TYPE_INNER", 0.3)
                    tBodyReference.addTGrid("TYPE_OUTER", 1.3)

                    ' The reference body is added inside the loop, while the main body is added
                    ' only after the loop. As a result the reference body reaches __Table first,
                    ' whatever position the marker row has in D.
                    __Table.addTBody(tBodyReference)

                    .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
                    ' Merging 8 columns makes this label span the full table width, and it heads
                    ' the ordinary rows that follow in the main body.
                    .addTCell(New Contents.Paragraph("Hodnocená budova/zóna:"), New Properties.TextPadding(3), New Properties.MergeColumns(8))
                Else
                    .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))
                    .addTCell(New Contents.Paragraph(D.Value(i, 1), New Properties.AlignHorizontal("left")))
                    ' Column 2 is a multiline box with a fixed 40, unlike the single-line boxes
                    ' used in columns 4 to 7.
                    .addTCell(New Contents.TextBoxMultiline(D.Value(i, 2), 40))
                    .addTCell(New Contents.Paragraph(D.Value(i, 3)))
                    .addTCell(New Contents.TextBox(D.Value(i, 4)))
                    .addTCell(New Contents.TextBox(D.Value(i, 5)))
                    .addTCell(New Contents.TextBox(D.Value(i, 6)))
                    .addTCell(New Contents.TextBox(D.Value(i, 7)))
                    .addTCell(New Contents.Paragraph(D.Value(i, 8)))
                End If
            Next

            .addTGrid("TYPE_INNER", 0.3)
            .addTGrid("TYPE_OUTER", 1.3)
        End With

        __Table.addTBody(tBody)
    End Sub

End Class
End Namespace
