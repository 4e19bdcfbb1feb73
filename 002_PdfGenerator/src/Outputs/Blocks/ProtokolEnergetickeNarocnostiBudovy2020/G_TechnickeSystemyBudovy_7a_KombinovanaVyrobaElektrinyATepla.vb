' Builds the combined heat and power section of the building energy report as two tables: a
' one-cell title bar and a nine-column table with a four-row merged header and two body rows per
' record. init empties the inherited paragraph list, then assigns new __Heading and __Table
' objects, replacing anything an earlier call built. Each record supplies thirteen fields,
' arranged so that paired values sit one above the other in the same column.
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Contents
Imports PdfGenerator.Properties
Imports PdfGenerator.Dataa

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2020

    Public Class G_TechnickeSystemyBudovy_7a_KombinovanaVyrobaElektrinyATepla
        Inherits Block

        Public Overrides Sub init(D As PdfGenerator.Dataa.Data)
            __Paragraphs.Clear()
            '------------
            Me.addHeading()
            '------------------
            Me.addTable(D)
        End Sub

        Private Sub addHeading()
            ' The single 520-wide column equals the table's 26 + 130 + 7 × 52, so the title bar
            ' spans the table exactly. Its 1.3 outer border is heavier than the table's 0.3 lines.
            __Heading = New PdfGenerator.Contents.Tables.Table
            '---------
            Dim Header = New PdfGenerator.Contents.Tables.THeader
            Call Header.addTColumn(520.0)
            Call Header.addTRow(New TextSize(8), New AlignHorizontal("left"), New ColorBack("#F0F0F0"))
            Call Header.addTCell(New Paragraph("<b>KOMBINOVANÁ VÝROBA ELEKTŘINY A TEPLA</b>"), New TextPadding(3, 3, 3, 3))
            Call Header.addTGrid("TYPE_OUTER", 1.3, New ColorGrid("#5B5C5C"))
            Call __Heading.addTHeader(Header)
            '---------------

        End Sub

        Private Sub addTable(D As Dataa.Data)
            '-------
            __Table = New PdfGenerator.Contents.Tables.Table
            '---------
            Dim Header = New THeader
            '-------
            Call Header.addTColumn(26.0)
            Call Header.addTColumn(130.0)
            Call Header.addTColumn(52.0)
            Call Header.addTColumn(52.0)
            Call Header.addTColumn(52.0)
            Call Header.addTColumn(52.0)
            Call Header.addTColumn(52.0)
            Call Header.addTColumn(52.0)
            Call Header.addTColumn(52.0)
            '-----------  Row 1
            Call Header.addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
            ' In row 1, the cells in columns 1 and 2 span all four header rows, and the third cell
            ' spans all seven value columns. Every later row must therefore move past the occupied
            ' columns itself.
            Call Header.addTCell(New Paragraph("<b>Ozn.</b>"), New AlignVertical("middle"), New MergeRows(4))
            Call Header.addTCell(New Paragraph("<b>Zdroj pro kombinovanou výrobu elektřiny a tepla</b>", New AlignHorizontal("left")), New AlignVertical("middle"), New MergeRows(4))
            Call Header.addTCell(New Paragraph("Kogenerační jednotka uvnitř budovy", New ColorFore("#808080")), New AlignVertical("middle"), New MergeColumns(7))
            '----------- Row 2
            Call Header.addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
            ' Columns count from 1. Palivo then spans rows 2 to 4 in column 3, and the six
            ' headings that follow fill columns 4 to 9.
            Call Header.moveToTColumn(3)
            Call Header.addTCell(New Paragraph("<b>Palivo</b>"), New AlignVertical("middle"), New MergeRows(3))
            Call Header.addTCell(New Paragraph("<b>Spotřeba energie v palivu</b>"), New AlignVertical("middle"))
            Call Header.addTCell(New Paragraph("<b>Celkový elektrický výkon / sezónní účinnost</b>"), New AlignVertical("middle"))
            Call Header.addTCell(New Paragraph("<b>Celkový tepelný výkon / sezónní účinnost</b>"), New AlignVertical("middle"))
            Call Header.addTCell(New Paragraph("<b>Celková sezónní účinnost  kogenerační jednotky</b>"), New AlignVertical("middle"))
            Call Header.addTCell(New Paragraph("<b>Výroba elektřiny / z toho pro neobn. prim. energii</b>"), New AlignVertical("middle"))
            Call Header.addTCell(New Paragraph("<b>Výroba tepla / z toho pro neobn. prim. energii</b>"), New AlignVertical("middle"))
            '----------- Row 3
            Call Header.addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
            ' Columns 4, 7, 8 and 9 get units spanning rows 3 and 4. That leaves row 4 only
            ' columns 5 and 6, for the efficiency percent under kWe and kWt.
            Call Header.moveToTColumn(4)
            Call Header.addTCell(New Paragraph("MWh/rok"), New MergeRows(2))
            Call Header.addTCell(New Paragraph("kW<sub>e</sub>"))
            Call Header.addTCell(New Paragraph("kW<sub>t</sub>"))
            Call Header.addTCell(New Paragraph("%"), New MergeRows(2))
            Call Header.addTCell(New Paragraph("MWh/rok"), New MergeRows(2))
            Call Header.addTCell(New Paragraph("MWh/rok"), New MergeRows(2))
            '----------- Row 4
            Call Header.addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
            Call Header.moveToTColumn(5)
            Call Header.addTCell(New Paragraph("%"))
            Call Header.addTCell(New Paragraph("%"))
            '--------------------
            Call Header.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
            Call Header.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))
            '------------
            Call __Table.addTHeader(Header)
            '=========================
            Dim Body = New TBody
            '----------
            Dim b = Body
            Call b.addTColumn(26.0)
            Call b.addTColumn(130.0)
            Call b.addTColumn(52.0)
            Call b.addTColumn(52.0)
            Call b.addTColumn(52.0)
            Call b.addTColumn(52.0)
            Call b.addTColumn(52.0)
            Call b.addTColumn(52.0)
            Call b.addTColumn(52.0)

            ' Each record gets two body rows, and its fields are read by 1-based index. With
            ' D.Count = 0 the body holds only its columns and grid lines.
            For i = 1 To D.Count
                Call b.addTRow(New TextSize(8), New AlignHorizontal("center"), 20.0F)
                ' Columns 1 to 4 and column 7 span both rows of the record. The remaining columns
                ' take an upper value here and a lower one in the next row.
                Call b.addTCell(New Paragraph(D.Value(i, 1), New AlignHorizontal("center")), New AlignVertical("middle"), New MergeRows(2))
                Call b.addTCell(New TextBox(D.Value(i, 2), New AlignHorizontal("left")), New AlignVertical("middle"), New MergeRows(2))
                ' A 29-character field 3 keeps 8 pt and middle alignment. From 30 characters it
                ' drops to 6 pt and top alignment, to fit the 52-wide column.
                If D.Value(i, 3).length < 30 Then
                    Call b.addTCell(New Paragraph(D.Value(i, 3)), New AlignVertical("middle"), New MergeRows(2))
                Else
                    Call b.addTCell(New Paragraph(D.Value(i, 3), New TextSize(6)), New AlignVertical("top"), New MergeRows(2))
                End If
                Call b.addTCell(New Paragraph(D.Value(i, 4)), New AlignVertical("middle"), New MergeRows(2))
                ' Column 5 shows field 5 over field 6, column 6 field 7 over 8, column 8 field 10
                ' over 11, and column 9 field 12 over 13. Field 9 fills column 7 alone.
                Call b.addTCell(New Paragraph(D.Value(i, 5)), New AlignVertical("middle"))
                Call b.addTCell(New Paragraph(D.Value(i, 7)), New AlignVertical("middle"))
                Call b.addTCell(New Paragraph(D.Value(i, 9)), New AlignVertical("middle"), New MergeRows(2))
                Call b.addTCell(New Paragraph(D.Value(i, 10)), New AlignVertical("middle"))
                Call b.addTCell(New Paragraph(D.Value(i, 12)), New AlignVertical("middle"))
                '----------
                Call b.addTRow(New TextSize(8), New AlignHorizontal("center"), 20.0, True)

                ' Columns 1 to 4 are still covered by cells from the first row, so placement
                ' resumes at column 5. The move to column 8 skips column 7 for the same reason.
                Call b.moveToTColumn(5)
                Call b.addTCell(New Paragraph(D.Value(i, 6)), New AlignVertical("middle"))
                Call b.addTCell(New Paragraph(D.Value(i, 8)), New AlignVertical("middle"))

                Call b.moveToTColumn(8)
                Call b.addTCell(New Paragraph(D.Value(i, 11)), New AlignVertical("middle"))
                Call b.addTCell(New Paragraph(D.Value(i, 13)), New AlignVertical("middle"))
            Next
            '----------
            Call b.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#5B5C5C"))
            Call b.addTGrid("TYPE_OUTER", 0.3, New ColorGrid("#5B5C5C"))
            '-----------
            Call __Table.addTBody(Body)
            '------------

        End Sub

    End Class

End Namespace
