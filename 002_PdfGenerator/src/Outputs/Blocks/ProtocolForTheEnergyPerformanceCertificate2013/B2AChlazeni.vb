' Builds the cooling section of the protocol, made of one bold heading paragraph and an
' eight-column table of cooling systems for each assessed building or zone. init clears the
' paragraph list, adds the heading, then replaces the table. The table gets a two-row grey header,
' then one body of its own for each reference-building row, then a main body holding all other
' rows. Rows of D are read in order from 1 to D.Count(). A row whose first value is the
' "@@Referenční budova" marker is put in a separate body that is attached to the table at once,
' while the main body is attached only after the loop.
Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013


    Public Class B2AChlazeni
        Inherits Block
        ''' <summary>
        ''' Running init again rebuilds the block from scratch. addTable assigns a new Table, so the
        ''' old table is dropped, but the paragraph list is only appended to, which is why it has to
        ''' be cleared first.
        ''' </summary>
        Public Overrides Sub init(D As Dataa.Data)
            'Vyprazdneni mista pro odstavce - to je dulezite. kdyby nebylo prazdne pokazilo by se poradi vypisu
            Me.__Paragraphs.Clear()

            'Pridani odstavcu
            addParagraphs(D)
            'Tabulky vlozim v urcitem poradi
            addTable(D)


        End Sub
        Private Sub addParagraphs(D As Dataa.Data)

            ' The heading is set at size 12, left-aligned, and is the only paragraph this block
            ' adds.
            Me.__Paragraphs.Add(New Contents.Paragraph("<b>b.2.a) cooling</b>", New Properties.TextSize(12), New Properties.AlignHorizontal("left")))

        End Sub
        Private Sub addTable(D As Dataa.Data)
            ' rowsMin is set to 3 on this table, and the ventilation block does the same, while
            ' the cooling-requirements block leaves it unset.
            Me.__Table = New Contents.Tables.Table()
            'Nastaveni minimalniho poctu radek jak je pozadoavno
            Me.__Table.rowsMin = 3

            'NASTAVENI SIRKY VSECH SLOUPCU NA TABULCE

            'Nastaveni hlavicky
            Dim tableHeader As New Contents.Tables.THeader()
            ' The eight widths add up to 88+70+70+53+4×50 = 481, the same total as the two other
            ' blocks here. The header, the main body and each reference body carry identical width
            ' lists, so a width change has to be made in all three.
            tableHeader.addTColumn(88)
            tableHeader.addTColumn(70)
            tableHeader.addTColumn(70)
            tableHeader.addTColumn(53)
            tableHeader.addTColumn(50)
            tableHeader.addTColumn(50)
            tableHeader.addTColumn(50)
            tableHeader.addTColumn(50)

            'Zadani hlavicky - radek
            tableHeader.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.AlignVertical("top"), New Properties.ColorBack("#F0F0F0"))
            ' This cell spans both header rows, and its middle alignment overrides the top
            ' alignment set for the row.
            tableHeader.addTCell(New Contents.Paragraph("<b>Assessed<br>building/zone</b>"), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))
            tableHeader.addTCell(New Contents.Paragraph("<b>Type of<br>cooling<br>system</b>"))
            tableHeader.addTCell(New Contents.Paragraph("<b>Energy<br>carriers</b>"))
            tableHeader.addTCell(New Contents.Paragraph("<b>Coverage<br>of partial<br>energy<br>needs for<br>cooling</b>"))
            tableHeader.addTCell(New Contents.Paragraph("<b>Cooling<br>output</b>"))
            tableHeader.addTCell(New Contents.Paragraph("<b>Cooling<br>factor<br>of cold<br>source<br><br>EER<sub>C,gen</sub></b>"))
            tableHeader.addTCell(New Contents.Paragraph("<b>Efficien-<br>cy of<br>energy<br>distribu-<br>tion<br>η<sub>C,dis</sub></b>"))
            tableHeader.addTCell(New Contents.Paragraph("<b>Efficien-<br>cy of<br>energy<br>emission<br>η<sub>C,em</sub></b>"))

            'Radek pro jednotky
            tableHeader.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
            ' The unit row starts at column 2 because column 1 is already covered by the merged
            ' cell above, so its seven cells fill columns 2 to 8.
            tableHeader.moveToTColumn(2)
            tableHeader.addTCell(New Contents.Paragraph("[-]"))
            tableHeader.addTCell(New Contents.Paragraph("[-]"))
            tableHeader.addTCell(New Contents.Paragraph("[%]"))
            tableHeader.addTCell(New Contents.Paragraph("[kW]"))
            tableHeader.addTCell(New Contents.Paragraph("[-]"))
            tableHeader.addTCell(New Contents.Paragraph("[%]"))
            tableHeader.addTCell(New Contents.Paragraph("[%]"))

            ' The inner grid lines are 0.3 and the outer 1.3. Every section (header, reference
            ' body, main body) sets its own pair.
            tableHeader.addTGrid("TYPE_INNER", 0.3)
            tableHeader.addTGrid("TYPE_OUTER", 1.3)

            Me.__Table.addTHeader(tableHeader)

            'Telo tabulky
            Dim tableBody As New Contents.Tables.TBody()
            With tableBody

                'NASTAVENI SIRKY VSECH SLOUPCU NA TABULCE
                .addTColumn(88)
                .addTColumn(70)
                .addTColumn(70)
                .addTColumn(53)
                .addTColumn(50)
                .addTColumn(50)
                .addTColumn(50)
                .addTColumn(50)

                'Pridani vsech zaznamu
                For i As Integer = 1 To D.Count()
                    'Pokud jsou to referencni budovy
                    If (D.Value(i, 1) = "@@Referenční budova") Then
                        ' A separate body is used so that the reference row gets its own outer
                        ' grid line, apart from the zone rows.
                        Dim tableBodyR As New Contents.Tables.TBody()
                        tableBodyR.addTColumn(88)
                        tableBodyR.addTColumn(70)
                        tableBodyR.addTColumn(70)
                        tableBodyR.addTColumn(53)
                        tableBodyR.addTColumn(50)
                        tableBodyR.addTColumn(50)
                        tableBodyR.addTColumn(50)
                        tableBodyR.addTColumn(50)
                        'Pridani radky referencni budovy
                        tableBodyR.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
                        tableBodyR.addTCell(New Contents.Paragraph("Reference building", New Properties.AlignHorizontal("left")))
                        ' Columns 2 to 5 show a bold x on a lighter grey background, because the
                        ' reference row has no values there.
                        tableBodyR.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                        tableBodyR.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                        tableBodyR.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                        tableBodyR.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                        ' Only columns 6 to 8 are taken from D here, at size 9 instead of the
                        ' row's size 10.
                        tableBodyR.addTCell(New Contents.Paragraph(D.Value(i, 6), New Properties.TextSize(9)))
                        tableBodyR.addTCell(New Contents.Paragraph(D.Value(i, 7), New Properties.TextSize(9)))
                        tableBodyR.addTCell(New Contents.Paragraph(D.Value(i, 8), New Properties.TextSize(9)))

                        tableBodyR.addTGrid("TYPE_INNER", 0.3)
                        tableBodyR.addTGrid("TYPE_OUTER", 1.3)

                        ' This body is added as soon as the marker row is met, while the main body
                        ' is added after the loop. Any reference body therefore comes before all
                        ' zone rows in the table, wherever the marker sits in D.
                        Me.__Table.addTBody(tableBodyR)

                        'Pridani hlavicky zony
                        .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
                        ' The label row goes into the main body and spans all eight columns. Each
                        ' marker row adds another one.
                        .addTCell(New Contents.Paragraph("Assessed building/zone:"), New Properties.TextPadding(3), New Properties.MergeColumns(8))

                    Else
                        ' An ordinary row puts the values of columns 1 to 8 into the cells in
                        ' order, at size 9, with the first one left-aligned.
                        .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))
                        .addTCell(New Contents.Paragraph(D.Value(i, 1), New Properties.AlignHorizontal("left")))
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
            ' The main body is added last, after every reference body.
            Me.__Table.addTBody(tableBody)
        End Sub
    End Class


End Namespace
