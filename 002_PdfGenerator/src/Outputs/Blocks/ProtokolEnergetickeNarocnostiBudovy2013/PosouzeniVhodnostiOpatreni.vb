' Lays out a single table that assesses how suitable the recommended measures are, filled from ten
' values of the passed data object. init clears the paragraph list inherited from Block and then
' calls addTable, which assigns a new table to __Table. The table is a three-row header followed
' by two bodies. Each section is built in the same order: column widths first, then rows with
' their cells from left to right, then grid lines, and only then is it attached to the table. The
' widths of every section add up to 481 (127+93+87+87+87 and 127+204+150), so the sections keep
' the same outer width even though the last body has three columns instead of five.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013

    ''' <summary>
    ''' A block that outputs only a table; it adds no paragraphs, so the paragraph list stays empty
    ''' after init.
    ''' </summary>
    Public Class PosouzeniVhodnostiOpatreni
        Inherits Block

        ''' <summary>
        ''' Clearing __Paragraphs keeps a repeated init from carrying over paragraphs from an
        ''' earlier call. __Table needs no clearing because addTable replaces it outright.
        ''' </summary>
        Public Overrides Sub init(ByVal D As Dataa.Data)
            'Variables
            __Paragraphs.Clear()

            'Methods
            addTable(D)
        End Sub


        ''' <summary>
        ''' The header must be attached before the two bodies, and each section must have all its
        ''' columns declared before its first row is added.
        ''' </summary>
        Private Sub addTable(ByVal D As Dataa.Data)
            Dim tHead As Contents.Tables.THeader
            Dim tBody As Contents.Tables.TBody


            __Table = New Contents.Tables.Table


            tHead = New Contents.Tables.THeader
            With tHead

                'Column settings
                .addTColumn(127.0)
                .addTColumn(93.0)
                .addTColumn(87.0)
                .addTColumn(87.0)
                .addTColumn(87.0)

                'Header
                .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), _
                         New Properties.ColorBack("#F0F0F0"))
                ' "Opatření" spans all three header rows in column 1, and the title beside it
                ' spans columns 2 to 5, so this first row holds only these two cells.
                .addTCell(New Contents.Paragraph("<b>Opatření</b>"), _
                          New Properties.MergeRows(3))
                .addTCell(New Contents.Paragraph("<b>Posouzení vhodnosti doporučených opatření</b>"), _
                          New Properties.MergeColumns(4))
                .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), _
                         New Properties.ColorBack("#F0F0F0"))
                ' Column 1 is still covered by the three-row merge above, so this row starts at
                ' column 2.
                .moveToTColumn(2)
                ' Columns 2 to 4 each span this row and the next. Only column 5 gets a one-row
                ' cell, which leaves the slot below it free.
                .addTCell(New Contents.Paragraph("<b>Stavební prvky<br>a konstrukce<br>budovy</b>"), _
                          New Properties.MergeRows(2))
                .addTCell(New Contents.Paragraph("<b>Technické<br>systémy<br>budovy</b>"), _
                          New Properties.MergeRows(2))
                .addTCell(New Contents.Paragraph("<b>Obsluha<br>a provoz<br>systémů<br>budovy</b>"), _
                          New Properties.MergeRows(2))
                .addTCell(New Contents.Paragraph("<b>Ostatní - uvést<br>jaké:</b>"))
                .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
                ' Columns 1 to 4 are still covered by the merges from the two rows above, so
                ' column 5 is the only free cell. It holds the free-text value D.Value(1, 1) that
                ' goes with "Ostatní - uvést jaké".
                .moveToTColumn(5)
                .addTCell(New Contents.TextBox(D.Value(1, 1)))

                'Grid settings
                .addTGrid("TYPE_INNER", 0.3)
                ' Inner lines use 0.3 and the lines listed here use 1.3. The indices 0 and 3 for
                ' horizontal lines, and 0 and 5 for vertical lines, are the first and last
                ' boundaries of three rows and five columns.
                .addTGrid("TYPE_HORIZONTAL", 1.3, 0)
                .addTGrid("TYPE_HORIZONTAL", 0.3, 3)
                .addTGrid("TYPE_HORIZONTAL", 1.3, 3, New List(Of Integer)(New Integer() {1}))
                .addTGrid("TYPE_VERTICAL", 1.3, 0)
                .addTGrid("TYPE_VERTICAL", 1.3, 5)
            End With
            ' The body below repeats these five widths, so its cells sit under the matching header
            ' cells.
            __Table.addTHeader(tHead)


            tBody = New Contents.Tables.TBody
            With tBody

                'Body settings
                .addTColumn(127.0)
                .addTColumn(93.0)
                .addTColumn(87.0)
                .addTColumn(87.0)
                .addTColumn(87.0)

                'Body
                .addTRow(New Properties.TextSize(10), _
                         New Properties.AlignHorizontal("center"))
                ' Each suitability row has a grey label and four values. The first index of
                ' D.Value (2, 3 or 4) picks the row, and the second (1 to 4) follows header
                ' columns 2 to 5. For example, "Funkční vhodnost" under "Technické systémy budovy"
                ' reads D.Value(3, 2).
                .addTCell(New Contents.Paragraph("Technická vhodnost", New Properties.AlignHorizontal("left")), _
                          New Properties.ColorBack("#F0F0F0"))
                .addTCell(New Contents.TextBox(D.Value(2, 1)))
                .addTCell(New Contents.TextBox(D.Value(2, 2)))
                .addTCell(New Contents.TextBox(D.Value(2, 3)))
                .addTCell(New Contents.TextBox(D.Value(2, 4)))
                .addTRow(New Properties.TextSize(10), _
                         New Properties.AlignHorizontal("center"))
                .addTCell(New Contents.Paragraph("Funkční vhodnost", New Properties.AlignHorizontal("left")), _
                          New Properties.ColorBack("#F0F0F0"))
                .addTCell(New Contents.TextBox(D.Value(3, 1)))
                .addTCell(New Contents.TextBox(D.Value(3, 2)))
                .addTCell(New Contents.TextBox(D.Value(3, 3)))
                .addTCell(New Contents.TextBox(D.Value(3, 4)))
                .addTRow(New Properties.TextSize(10), _
                         New Properties.AlignHorizontal("center"))
                .addTCell(New Contents.Paragraph("Ekonomická vhodnost", New Properties.AlignHorizontal("left")), _
                          New Properties.ColorBack("#F0F0F0"))
                .addTCell(New Contents.TextBox(D.Value(4, 1)))
                .addTCell(New Contents.TextBox(D.Value(4, 2)))
                .addTCell(New Contents.TextBox(D.Value(4, 3)))
                .addTCell(New Contents.TextBox(D.Value(4, 4)))
                ' Only this row aligns to the top, so the label stays at the top beside the
                ' multiline box, which can be taller than a single line.
                .addTRow(New Properties.TextSize(10), _
                         New Properties.AlignHorizontal("left"), New Properties.AlignVertical("top"))
                .addTCell(New Contents.Paragraph("<b>Doporučení k realizaci<br>a zdůvodnění</b>"), _
                          New Properties.ColorBack("#F0F0F0"))
                ' The value spans the four remaining columns, so this row and the two after it
                ' each have just two cells.
                .addTCell(New Contents.TextBoxMultiline(D.Value(5, 1), 450), _
                          New Properties.MergeColumns(4))
                ' The last two rows repeat the label-plus-merged-value pattern, for D.Value(6, 1)
                ' and D.Value(7, 1).
                .addTRow(New Properties.TextSize(10), _
                         New Properties.AlignHorizontal("left"))
                .addTCell(New Contents.Paragraph("<b>Datum vypracování<br>doporučených opatření</b>"), _
                          New Properties.ColorBack("#F0F0F0"))
                .addTCell(New Contents.TextBox(D.Value(6, 1)), _
                          New Properties.MergeColumns(4))
                .addTRow(New Properties.TextSize(10), _
                         New Properties.AlignHorizontal("left"))
                .addTCell(New Contents.Paragraph("<b>Zpracovatel navržených doporučených opatření</b>"), _
                          New Properties.ColorBack("#F0F0F0"))
                .addTCell(New Contents.TextBox(D.Value(7, 1)), _
                          New Properties.MergeColumns(4))

                'Grid settings
                .addTGrid("TYPE_INNER", 0.3)
                .addTGrid("TYPE_HORIZONTAL", 0.3, 0)
                .addTGrid("TYPE_HORIZONTAL", 1.3, 0, New List(Of Integer)(New Integer() {1}))
                .addTGrid("TYPE_HORIZONTAL", 0.3, 6)
                .addTGrid("TYPE_VERTICAL", 1.3, 0)
                ' Heavy vertical lines at 0, 1 and 5 set the label column apart from the four
                ' value columns.
                .addTGrid("TYPE_VERTICAL", 1.3, 1)
                .addTGrid("TYPE_VERTICAL", 1.3, 5)
            End With
            __Table.addTBody(tBody)


            ' This body switches to three columns. The first width (127) matches the label column
            ' above, and the total stays 481, so the outer edges line up.
            tBody = New Contents.Tables.TBody
            With tBody

                'Body settings
                .addTColumn(127.0)
                .addTColumn(204.0)
                .addTColumn(150.0)

                'Body
                .addTRow(New Properties.TextSize(10), _
                         New Properties.AlignHorizontal("center"))
                ' "Energetický posudek" spans all three rows of this body in column 1, which is
                ' why the next two rows each start at column 2.
                .addTCell(New Contents.Paragraph("<b>Energetický posudek</b>", New Properties.AlignHorizontal("left")), _
                          New Properties.MergeRows(3), _
                          New Properties.ColorBack("#F0F0F0"))
                .addTCell(New Contents.Paragraph("Energetický posudek je součástí posouzení navržených doporučených opatření", New Properties.AlignHorizontal("left")), _
                          New Properties.ColorBack("#F0F0F0"))
                ' D.Value(8, 1), D.Value(9, 1) and D.Value(10, 1) fill the third column, one value
                ' per row.
                .addTCell(New Contents.TextBox(D.Value(8, 1)))
                .addTRow(New Properties.TextSize(10), _
                         New Properties.AlignHorizontal("left"))
                .moveToTColumn(2)
                .addTCell(New Contents.Paragraph("Datum vypracování energetického posudku"), _
                          New Properties.ColorBack("#F0F0F0"))
                .addTCell(New Contents.TextBox(D.Value(9, 1)))
                .addTRow(New Properties.TextSize(10), _
                         New Properties.AlignHorizontal("left"))
                .moveToTColumn(2)
                .addTCell(New Contents.Paragraph("Zpracovatel energetického posudku"), _
                          New Properties.ColorBack("#F0F0F0"))
                .addTCell(New Contents.TextBox(D.Value(10, 1)))

                'Grid settings
                .addTGrid("TYPE_INNER", 0.3)
                .addTGrid("TYPE_HORIZONTAL", 0.3, 0)
                .addTGrid("TYPE_HORIZONTAL", 1.3, 0, New List(Of Integer)(New Integer() {1, 3}))
                .addTGrid("TYPE_HORIZONTAL", 1.3, 3)
                .addTGrid("TYPE_VERTICAL", 1.3, 0)
                .addTGrid("TYPE_VERTICAL", 1.3, 2)
                .addTGrid("TYPE_VERTICAL", 1.3, 3)
            End With
            __Table.addTBody(tBody)
        End Sub

    End Class

End Namespace
