' Builds the b.2.b block on cooling-system efficiency requirements: a heading, a note paragraph
' and a five-column table with one body row per data record. init clears the shared paragraph
' list, then addParagraphs refills it and addTable replaces the table, so calling init again
' rebuilds the block instead of appending to it.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013
Public Class B2BPozadavkyNaUcinnostTechnickehoSystemuChlazeni
    Inherits Block

    Public Overrides Sub init(ByVal D As Dataa.Data)
        ' Clearing here keeps repeated init calls from duplicating the heading and note. The table
        ' needs no clearing because addTable assigns a new one.
        __Paragraphs.Clear()
        addParagraphs(D)
        addTable(D)
    End Sub

    Private Sub addParagraphs(ByVal D As Dataa.Data)
        __Paragraphs.Add(New Contents.Paragraph("<b>b.2.b) požadavky na účinnost technického systému k chlazení</b>", New Properties.TextSize(12), New Properties.AlignHorizontal("left")))

        __Paragraphs.Add(New Contents.Paragraph("<u>Poznámka:</u>", New Properties.TextSize(10), New Properties.AlignHorizontal("left")))
        __Paragraphs.Add(New Contents.Paragraph("Hodnocení splnění požadavku je vyžadováno jen u větší změny dokončené budovy a při jiné, než větší změně dokončené budovy v případě plnění požadavku na energetickou náročnost budovy podle § 6 odst. 2 písm. c).", New Properties.TextSize(10), New Properties.AlignHorizontal("justified")))
    End Sub

    Private Sub addTable(ByVal D As Dataa.Data)
        __Table = New Contents.Tables.Table

        Dim tHead As New Contents.Tables.THeader
        ' The widths 127+114+86+93+61 sum to 481. The body below repeats the same five values in
        ' the same order so that header and body columns line up.
        tHead.addTColumn(127)
        tHead.addTColumn(114)
        tHead.addTColumn(86)
        tHead.addTColumn(93)
        tHead.addTColumn(61)

        tHead.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.AlignVertical("top"), New Properties.ColorBack("#F0F0F0"))
        ' This cell spans both header rows, so the second header row has no cell of its own in
        ' column 1.
        tHead.addTCell(New Contents.Paragraph("<b>Hodnocená<br>budova/zóna</b>"), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))
        tHead.addTCell(New Contents.Paragraph("<b>Typ systému<br>chlazení</b>"))
        tHead.addTCell(New Contents.Paragraph("<b>Chladící faktor<br>zdroje chladu<br><br>EER<sub>C,gen</sub></b>"))
        tHead.addTCell(New Contents.Paragraph("<b>Chladící faktor<br>referenčního<br>zdroje chladu<br>EER<sub>C,gen</sub></b>"))
        tHead.addTCell(New Contents.Paragraph("<b>Požadavek<br>splněn</b>"))

        tHead.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
        ' Moving to column 2 skips the slot under the merged cell, so the four unit cells that
        ' follow fall under columns 2 to 5.
        tHead.moveToTColumn(2)
        tHead.addTCell(New Contents.Paragraph("[-]"))
        tHead.addTCell(New Contents.Paragraph("[-]"))
        tHead.addTCell(New Contents.Paragraph("[-]"))
        tHead.addTCell(New Contents.Paragraph("[ano/ne]"))

        tHead.addTGrid("TYPE_INNER", 0.3F)
        tHead.addTGrid("TYPE_OUTER", 1.3F)

        __Table.addTHeader(tHead)

        Dim tBody As New Contents.Tables.TBody
        With tBody
            .addTColumn(127)
            .addTColumn(114)
            .addTColumn(86)
            .addTColumn(93)
            .addTColumn(61)

            ' Records are read 1-based and record i supplies columns 1 to 5 in table order; for
            ' example, D.Value(3, 4) is the reference EER of the third record. With a D.Count of 0
            ' the loop adds nothing, and the body keeps only its columns and grid.
            For i As Integer = 1 To D.Count
                .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))
                .addTCell(New Contents.TextBox(D.Value(i, 1), New Properties.AlignHorizontal("left")))
                .addTCell(New Contents.TextBox(D.Value(i, 2)))
                .addTCell(New Contents.TextBox(D.Value(i, 3)))
                .addTCell(New Contents.TextBox(D.Value(i, 4)))
                .addTCell(New Contents.TextBox(D.Value(i, 5)))
            Next

            .addTGrid("TYPE_INNER", 0.3F)
            .addTGrid("TYPE_OUTER", 1.3F)
        End With

        __Table.addTBody(tBody)
    End Sub
End Class
End Namespace
