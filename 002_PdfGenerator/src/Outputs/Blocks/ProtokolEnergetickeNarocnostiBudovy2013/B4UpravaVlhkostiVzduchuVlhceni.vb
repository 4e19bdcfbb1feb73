' Builds the b.4 humidity-control block in the same shape as the ventilation block: a heading, a
' two-row header (captions, then units) over seven columns, and a body with one row per data
' record. A record whose first column is "@@Referenční budova" becomes a separate one-row
' reference body, attached to the table immediately, plus a full-width "Hodnocená budova/zóna:"
' caption row in the main body. The main body is attached after the loop, so any reference body
' comes before it in the table.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013
Public Class B4UpravaVlhkostiVzduchuVlhceni
    Inherits Block

    Public Overrides Sub init(ByVal D As Data)
        ' Clearing before adding keeps a second init call from duplicating the heading.
        __Paragraphs.Clear()
        addParagraphs(D)
        addTable(D)
    End Sub

    Private Sub addParagraphs(ByVal D As Data)
        __Paragraphs.Add(New Paragraph("<b>b.4) úprava vlhkosti vzduchu</b>", New TextSize(12), New AlignHorizontal("left")))
    End Sub

    Private Sub addTable(ByVal D As Data)
        __Table = New Table
        __Table.rowsMin = 3

        Dim tHead As New THeader
        ' 93+70+70+64+57+57+70 = 481, the same total as the other tables. Every body below repeats
        ' these seven widths in this order.
        tHead.addTColumn(93)
        tHead.addTColumn(70)
        tHead.addTColumn(70)
        tHead.addTColumn(64)
        tHead.addTColumn(57)
        tHead.addTColumn(57)
        tHead.addTColumn(70)

        tHead.addTRow(New TextSize(10), New AlignHorizontal("center"), New AlignVertical("top"), New ColorBack("#F0F0F0"))
        ' This cell spans both header rows. moveToTColumn(2) then starts the unit row at column 2,
        ' so its six units sit under columns 2 to 7.
        tHead.addTCell(New Paragraph("<b>Hodnocená<br>budova/zóna</b>"), New AlignVertical("middle"), New MergeRows(2))
        tHead.addTCell(New Paragraph("<b>Typ<br>systému<br>vlhčení</b>"))
        tHead.addTCell(New Paragraph("<b>Energo-<br>nositel</b>"))
        tHead.addTCell(New Paragraph("<b>Jmenovitý<br>elektrický<br>příkon</b>"))
        tHead.addTCell(New Paragraph("<b>Jmenovitý<br>tepelný<br>výkon</b>"))
        tHead.addTCell(New Paragraph("<b>Pokrytí<br>dílčí<br>dodané<br>energie<br>na<br>úpravu<br>vlhkosti</b>"))
        tHead.addTCell(New Paragraph("<b>Účinnost<br>zdroje<br>úpravy<br>vlhkosti<br>systému<br>vlhčení<br>η<sub>RH+,gen</sub></b>"))

        tHead.addTRow(New TextSize(10), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
        tHead.moveToTColumn(2)
        tHead.addTCell(New Paragraph("[-]"))
        tHead.addTCell(New Paragraph("[-]"))
        tHead.addTCell(New Paragraph("[kW]"))
        tHead.addTCell(New Paragraph("[kW]"))
        tHead.addTCell(New Paragraph("[%]"))
        tHead.addTCell(New Paragraph("[%]"))

        tHead.addTGrid("TYPE_INNER", 0.3F)
        tHead.addTGrid("TYPE_OUTER", 1.3F)

        __Table.addTHeader(tHead)

        Dim tBody As New TBody
        With tBody
            .addTColumn(93)
            .addTColumn(70)
            .addTColumn(70)
            .addTColumn(64)
            .addTColumn(57)
            .addTColumn(57)
            .addTColumn(70)

            For i As Integer = 1 To D.Count
                ' This is an exact string comparison. Each matching record adds its own reference
                ' body.
                If D.Value(i, 1) = "@@Referenční budova" Then

                    Dim Block As New TBody
                    Block.addTColumn(93)
                    Block.addTColumn(70)
                    Block.addTColumn(70)
                    Block.addTColumn(64)
                    Block.addTColumn(57)
                    Block.addTColumn(57)
                    Block.addTColumn(70)

                    Block.addTRow(New TextSize(10), New AlignHorizontal("center"))
                    Block.addTCell(New Paragraph("Referenční budova", New AlignHorizontal("left")))
                    ' Columns 2 to 6 are shaded placeholders. Only column 7, the source
                    ' efficiency, is taken from the record through D.Value(i, 7).
                    Block.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
                    Block.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
                    Block.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
                    Block.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
                    Block.addTCell(New Paragraph("<b>x</b>"), New ColorBack("#F9F9F9"))
                    Block.addTCell(New Paragraph(D.Value(i, 7), New TextSize(9)))

                    Block.addTGrid("TYPE_INNER", 0.3F)
                    Block.addTGrid("TYPE_OUTER", 1.3F)

                    __Table.addTBody(Block)

                    .addTRow(New TextSize(10), New AlignHorizontal("left"))
                    ' MergeColumns(7) equals the column count, so the caption spans the full table
                    ' width.
                    .addTCell(New Paragraph("Hodnocená budova/zóna:"), New TextPadding(3), New MergeColumns(7))

                Else
                    ' Other records fill columns 1 to 7 in order. Column 7 is a plain Paragraph
                    ' here, while the reference row shows its value at text size 9.
                    .addTRow(New TextSize(9), New AlignHorizontal("center"))
                    .addTCell(New Paragraph(D.Value(i, 1), New AlignHorizontal("left")))
                    .addTCell(New TextBoxMultiline(D.Value(i, 2), 40))
                    .addTCell(New Paragraph(D.Value(i, 3)))
                    .addTCell(New TextBox(D.Value(i, 4)))
                    .addTCell(New TextBox(D.Value(i, 5)))
                    .addTCell(New TextBox(D.Value(i, 6)))
                    .addTCell(New Paragraph(D.Value(i, 7)))
                End If
            Next

            .addTGrid("TYPE_INNER", 0.3F)
            .addTGrid("TYPE_OUTER", 1.3F)
        End With

        __Table.addTBody(tBody)
    End Sub

End Class
End Namespace
