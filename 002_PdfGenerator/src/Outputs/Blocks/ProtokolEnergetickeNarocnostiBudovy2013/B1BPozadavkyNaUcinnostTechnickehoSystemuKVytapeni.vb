' Builds the block that lists heating-system efficiency requirements. init clears the paragraph
' list, adds a heading and a justified note, then assigns a fresh table. A two-row grey header
' over five columns is followed by one body with a row for each index from 1 to D.Count, and every
' body cell is a TextBox filled from the matching value of D.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013
Public Class B1BPozadavkyNaUcinnostTechnickehoSystemuKVytapeni
    Inherits Block
    Public Overrides Sub init(ByVal D As PdfGenerator.Dataa.Data)
        __Paragraphs.Clear()
        Call Me.addParagraphs(D)
        Call Me.addTable(D)
    End Sub
    Private Sub addParagraphs(ByVal D As PdfGenerator.Dataa.Data)
        __Paragraphs.Add(New Contents.Paragraph("<b>b.1.b) požadavky na účinnost technického systému k vytápění</b>", New Properties.TextSize(12), New Properties.AlignHorizontal("left")))

        __Paragraphs.Add(New Contents.Paragraph("<u>Poznámka:</u>", New Properties.TextSize(10), New Properties.AlignHorizontal("left")))
        __Paragraphs.Add(New Contents.Paragraph("Hodnocení splnění požadavku je vyžadováno jen u větší změny dokončené budovy a při jiné, než větší změně dokončené budovy v případě plnění požadavku na energetickou náročnost budovy podle § 6 odst. 2 písm. c).", New Properties.TextSize(10), New Properties.AlignHorizontal("justified")))

    End Sub
    ''' <summary>
    ''' Unlike the heating and cooling blocks, this table sets no rowsMin and has no branch for the
    ''' reference-building marker, so such a row would print like any other.
    ''' </summary>
    Private Sub addTable(ByVal D As PdfGenerator.Dataa.Data)
        __Table = New Contents.Tables.Table

        Dim THEAD As New Contents.Tables.THeader
        ' The widths sum to 481, the same total as the other blocks, and the body repeats them
        ' exactly.
        THEAD.addTColumn(127)
        THEAD.addTColumn(114)
        THEAD.addTColumn(86)
        THEAD.addTColumn(93)
        THEAD.addTColumn(61)

        THEAD.addTRow(New Properties.TextSize(10),
                     New Properties.AlignHorizontal("center"),
                     New Properties.AlignVertical("top"),
                     New Properties.ColorBack("#F0F0F0"))

        ' Only column 1 spans both header rows, so the units row starts at column 2 and its four
        ' cells cover columns 2 to 5.
        THEAD.addTCell(New Contents.Paragraph("<b>Hodnocená<br>budova/zóna</b>"), New Properties.AlignVertical("middle"), New properties.MergeRows(2))
        THEAD.addTCell(New Contents.Paragraph("<b>Typ zdroje</b>"))
        THEAD.addTCell(New Contents.Paragraph("<b>Účinnost<br>výroby energie<br>zdrojem tepla<br><br>η<sub>H,gen</sub><br>nebo<br>COP<sub>H,gen</sub></b>"))
        THEAD.addTCell(New Contents.Paragraph("<b>Účinnost výroby<br>energie<br>referenčního<br>zdroje tepla<br>η<sub>H,gen,rq</sub><br>nebo<br>COP<sub>H,gen</sub></b>"))
        THEAD.addTCell(New Contents.Paragraph("<b>Požadavek<br>splněn</b>"))

        THEAD.addTRow(New Properties.TextSize(10),
                     New Properties.AlignHorizontal("center"),
                     New Properties.ColorBack("#F0F0F0"))
        THEAD.moveToTColumn(2)
        THEAD.addTCell(New Contents.Paragraph("[-]"))
        THEAD.addTCell(New Contents.Paragraph("[%]"))
        THEAD.addTCell(New Contents.Paragraph("[%]"))
        THEAD.addTCell(New Contents.Paragraph("[ano/ne]"))

        THEAD.addTGrid("TYPE_INNER", 0.3)
        THEAD.addTGrid("TYPE_OUTER", 1.3)

        __Table.addTHeader(THEAD)

        Dim TBODY1 As New Contents.Tables.TBody
        With TBODY1
            .addTColumn(127)
            .addTColumn(114)
            .addTColumn(86)
            .addTColumn(93)
            .addTColumn(61)

            For i As Integer = 1 To D.Count
                .addTRow(New Properties.TextSize(9),
                         New Properties.AlignHorizontal("center"))
                ' Each row reads values 1 through 5 of D into columns 1 through 5, and only the
                ' first is left-aligned.
                .addTCell(New Contents.TextBox(D.Value(i, 1), New Properties.AlignHorizontal("left")))
                .addTCell(New Contents.TextBox(D.Value(i, 2)))
                .addTCell(New Contents.TextBox(D.Value(i, 3)))
                .addTCell(New Contents.TextBox(D.Value(i, 4)))
                .addTCell(New Contents.TextBox(D.Value(i, 5)))
            Next
            .addTGrid("TYPE_INNER", 0.3)
            .addTGrid("TYPE_OUTER", 1.3)
        End With
        __Table.addTBody(TBODY1)
    End Sub
End Class
End Namespace
