' Builds the b.3 ventilation block: a heading and a nine-column table with a two-row header
' (captions, then units) and one body row per data record. A record whose first column is the
' marker "@@Referenční budova" is not printed as data. Instead it produces a separate one-row
' reference body, attached to the table straight away, and leaves a full-width caption row
' "Hodnocená budova/zóna:" in the main body at its place. The main body is attached only after the
' loop.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013
Public Class B3Vetrani
    Inherits Block

    Public Overrides Sub init(ByVal D As Data)
        ' Clearing first means a second init call rebuilds the heading instead of appending
        ' another one. addTable always starts from a fresh Table.
        __Paragraphs.Clear()
        addParagraphs(D)
        addTable(D)
    End Sub

    Private Sub addParagraphs(ByVal D As Data)
        __Paragraphs.Add(New Paragraph("<b>b.3) větrání</b>", New TextSize(12), New AlignHorizontal("left")))
    End Sub

    Private Sub addTable(ByVal D As Data)
        __Table = New Table
        __Table.rowsMin = 3

        Dim tHead As New THeader
        ' 85 plus six columns of 49 plus two of 51 gives 481. The main body and every reference
        ' body repeat these nine widths exactly, in this order.
        tHead.addTColumn(85)
        tHead.addTColumn(49)
        tHead.addTColumn(49)
        tHead.addTColumn(49)
        tHead.addTColumn(49)
        tHead.addTColumn(49)
        tHead.addTColumn(49)
        tHead.addTColumn(51)
        tHead.addTColumn(51)

        tHead.addTRow(New TextSize(10), New AlignHorizontal("center"), New AlignVertical("top"), New ColorBack("#F0F0F0"))
        tHead.addTCell(New Paragraph("<b>Hodnocená<br>budova/zóna</b>"), New AlignVertical("middle"), New MergeRows(2))
        tHead.addTCell(New Paragraph("<b>Typ vět-<br>racího<br>systému</b>"))
        tHead.addTCell(New Paragraph("<b>Energo-<br>nositel</b>"))
        tHead.addTCell(New Paragraph("<b>Tepelný<br>výkon</b>"))
        tHead.addTCell(New Paragraph("<b>Chladí-<br>cí<br>výkon</b>"))
        tHead.addTCell(New Paragraph("<b>Pokrytí<br>dílčí<br>potřeby<br>energie<br>na<br>větrání</b>"))
        tHead.addTCell(New Paragraph("<b>Jmen.<br>elektr.<br>příkon<br>systému<br>větrání</b>"))
        tHead.addTCell(New Paragraph("<b>Jmen.<br>objem.<br>průtok<br>větracího<br>vzduchu</b>"))
        tHead.addTCell(New Paragraph("<b>Měrný<br>příkon<br>venti-<br>látoru<br>nuce-<br>ného<br>větrání<br>SFP<sub>ahu</sub></b>"))

        tHead.addTRow(New TextSize(10), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
        ' Skips column 1, which the merged caption cell above already covers, so the eight units
        ' land under columns 2 to 9.
        tHead.moveToTColumn(2)
        tHead.addTCell(New Paragraph("[-]"))
        tHead.addTCell(New Paragraph("[-]"))
        tHead.addTCell(New Paragraph("[kW]"))
        tHead.addTCell(New Paragraph("[kW]"))
        tHead.addTCell(New Paragraph("[%]"))
        tHead.addTCell(New Paragraph("[kW]"))
        tHead.addTCell(New Paragraph("[m<sup>3</sup>/hod]"))
        tHead.addTCell(New Paragraph("[W.s/m<sup>3</sup>]"))

        tHead.addTGrid("TYPE_INNER", 0.3F)
        tHead.addTGrid("TYPE_OUTER", 1.3F)

        __Table.addTHeader(tHead)

        Dim tBody As New TBody
        With tBody
            .addTColumn(85)
            .addTColumn(49)
            .addTColumn(49)
            .addTColumn(49)
            .addTColumn(49)
            .addTColumn(49)
            .addTColumn(49)
            .addTColumn(51)
            .addTColumn(51)

            For i As Integer = 1 To D.Count
                ' The comparison is exact, so the marker must include the "@@" prefix. Each
                ' matching record creates its own reference body, so two markers give two.
                If D.Value(i, 1) = "@@Referenční budova" Then

                    Dim Block As New TBody
                    Block.addTColumn(85)
                    Block.addTColumn(49)
                    Block.addTColumn(49)
                    Block.addTColumn(49)
                    Block.addTColumn(49)
                    Block.addTColumn(49)
                    Block.addTColumn(49)
                    Block.addTColumn(51)
                    Block.addTColumn(51)

                    Block.addTRow(New TextSize(10), New AlignHorizontal("center"))
                    Block.addTCell(New Paragraph("Referenční budova", New AlignHorizontal("left")))
                    ' Columns 2 to 8 are filled with a shaded bold x. Only column 9, the SFP
                    ' value, is taken from the record through D.Value(i, 9).
                    Block.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
                    Block.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
                    Block.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
                    Block.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
                    Block.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
                    Block.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
                    Block.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
                    Block.addTCell(New Paragraph(D.Value(i, 9), New TextSize(9)))

                    Block.addTGrid("TYPE_INNER", 0.3F)
                    Block.addTGrid("TYPE_OUTER", 1.3F)

                    ' Example: for D holding rows A, marker, B, the table first receives this
                    ' reference body, then tBody holding A, the caption row and B.
                    __Table.addTBody(Block)

                    .addTRow(New TextSize(10), New AlignHorizontal("left"))
                    ' One cell merged over all nine columns serves as a caption above the
                    ' evaluated rows that follow it in the main body.
                    .addTCell(New Paragraph("Hodnocená budova/zóna:"), New TextPadding(3), New MergeColumns(9))

                Else
                    ' Ordinary records map their columns 1 to 9 straight across. With a D.Count of
                    ' 0 the main body ends up with no rows.
                    .addTRow(New TextSize(9), New AlignHorizontal("center"))
                    .addTCell(New Paragraph(D.Value(i, 1), New AlignHorizontal("left")))
                    .addTCell(New TextBoxMultiline(D.Value(i, 2), 40))
                    .addTCell(New Paragraph(D.Value(i, 3)))
                    .addTCell(New TextBox(D.Value(i, 4)))
                    .addTCell(New TextBox(D.Value(i, 5)))
                    .addTCell(New TextBox(D.Value(i, 6)))
                    .addTCell(New TextBox(D.Value(i, 7)))
                    .addTCell(New TextBoxMultiline(D.Value(i, 8), 40))
                    .addTCell(New TextBoxMultiline(D.Value(i, 9), 40))


                End If
            Next

            .addTGrid("TYPE_INNER", 0.3F)
            .addTGrid("TYPE_OUTER", 1.3F)
        End With

        __Table.addTBody(tBody)
    End Sub

End Class
End Namespace
