' Builds the ventilation section of the protocol: a bold heading and a nine-column table of
' ventilation systems for each assessed building or zone. It follows the same flow as the cooling
' block. init clears the paragraphs, adds the heading and rebuilds the table. Rows from 1 to
' D.Count() are read in order, and a row marked "@@Referenční budova" in column 1 gets its own
' body that is attached at once, together with a label row in the main body. All other rows go
' into the main body, which is attached after the loop, so every reference body comes before the
' zone rows.
Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013


    Public Class B3Vetrani
        Inherits Block
        ''' <summary>
        ''' The paragraphs are cleared because they are only appended to, while addTable assigns a
        ''' fresh table.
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

            Me.__Paragraphs.Add(New Contents.Paragraph("<b>b.3) ventilation</b>", New Properties.TextSize(12), New Properties.AlignHorizontal("left")))

        End Sub
        Private Sub addTable(D As Dataa.Data)
            ' The header widths are 81, then 49 four times, then 53, 49, 51 and 51, adding up to
            ' 81+196+53+49+102 = 481, the same total as the cooling tables. The main body and each
            ' reference body repeat this exact list.
            Me.__Table = New Contents.Tables.Table()
            'Nastaveni minimalniho poctu radek jak je pozadoavno
            Me.__Table.rowsMin = 3


            'Nastaveni hlavicky
            Dim tableHeader As New Contents.Tables.THeader()

            'NASTAVENI SIRKY VSECH SLOUPCU NA TABULCE 600-83
            tableHeader.addTColumn(81)
            tableHeader.addTColumn(49)
            tableHeader.addTColumn(49)
            tableHeader.addTColumn(49)
            tableHeader.addTColumn(49)
            tableHeader.addTColumn(53)
            tableHeader.addTColumn(49)
            tableHeader.addTColumn(51)
            tableHeader.addTColumn(51)


            'Zadani hlavicky - radek
            tableHeader.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.AlignVertical("top"), New Properties.ColorBack("#F0F0F0"))
            ' This cell merges the two header rows and is vertically centred, unlike the rest of
            ' the row.
            tableHeader.addTCell(New Contents.Paragraph("<b>Assessed<br>building/zone</b>"), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))
            tableHeader.addTCell(New Contents.Paragraph("<b>Type of<br>venti-<br>lation<br>system</b>"))
            tableHeader.addTCell(New Contents.Paragraph("<b>Energy<br>carriers</b>"))
            tableHeader.addTCell(New Contents.Paragraph("<b>Heating<br>energy<br>output</b>"))
            tableHeader.addTCell(New Contents.Paragraph("<b>Cooling<br>energy<br>output</b>"))
            tableHeader.addTCell(New Contents.Paragraph("<b>Coverage<br>of partial<br>energy needs<br>for venti-<br>lation</b>"))
            tableHeader.addTCell(New Contents.Paragraph("<b>Nominal<br>electri-<br>city<br>input of<br>venti-<br>lation<br>system</b>"))
            tableHeader.addTCell(New Contents.Paragraph("<b>Nominal<br>volume<br>flow of<br>venti-<br>lation air</b>"))
            tableHeader.addTCell(New Contents.Paragraph("<b>Specific<br>input of<br>fans for<br>forced<br>venti-<br>lation<br>SFP<sub>ahu</sub></b>"))


            'Radek pro jednotky
            tableHeader.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
            ' Column 1 is covered by the merged cell, so the eight unit cells fill columns 2 to 9.
            tableHeader.moveToTColumn(2)
            tableHeader.addTCell(New Contents.Paragraph("[-]"))
            tableHeader.addTCell(New Contents.Paragraph("[-]"))
            tableHeader.addTCell(New Contents.Paragraph("[kW]"))
            tableHeader.addTCell(New Contents.Paragraph("[kW]"))
            tableHeader.addTCell(New Contents.Paragraph("[%]"))
            tableHeader.addTCell(New Contents.Paragraph("[kW]"))
            tableHeader.addTCell(New Contents.Paragraph("[m<sup>3</sup>/hour]"))
            tableHeader.addTCell(New Contents.Paragraph("[W.s/m<sup>3</sup>]"))

            tableHeader.addTGrid("TYPE_INNER", 0.3)
            tableHeader.addTGrid("TYPE_OUTER", 1.3)

            Me.__Table.addTHeader(tableHeader)

            'Telo tabulky
            Dim tableBody As New Contents.Tables.TBody()
            With tableBody
                'NASTAVENI SIRKY VSECH SLOUPCU NA TABULCE 600-83
                .addTColumn(81)
                .addTColumn(49)
                .addTColumn(49)
                .addTColumn(49)
                .addTColumn(49)
                .addTColumn(53)
                .addTColumn(49)
                .addTColumn(51)
                .addTColumn(51)

                'Pridani vsech zaznamu
                For i As Integer = 1 To D.Count()
                    'Pokud jsou to referencni budovy
                    If (D.Value(i, 1) = "@@Referenční budova") Then
                        ' This reference body is a separate section with its own columns and grid,
                        ' so it is drawn apart from the zone rows.
                        Dim tableBodyR As New Contents.Tables.TBody()
                        tableBodyR.addTColumn(81)
                        tableBodyR.addTColumn(49)
                        tableBodyR.addTColumn(49)
                        tableBodyR.addTColumn(49)
                        tableBodyR.addTColumn(49)
                        tableBodyR.addTColumn(53)
                        tableBodyR.addTColumn(49)
                        tableBodyR.addTColumn(51)
                        tableBodyR.addTColumn(51)
                        'Pridani radky referencni budovy
                        tableBodyR.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
                        tableBodyR.addTCell(New Contents.Paragraph("Reference building", New Properties.AlignHorizontal("left")))
                        ' Columns 2 to 8 get a bold x on a lighter background, seven cells in
                        ' total before the single value.
                        tableBodyR.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                        tableBodyR.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                        tableBodyR.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                        tableBodyR.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                        tableBodyR.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                        tableBodyR.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                        tableBodyR.addTCell(New Contents.Paragraph("<b>x</b>"), New Properties.ColorBack("#F9F9F9"))
                        ' Only the value of column 9 is shown for the reference row, at size 9
                        ' inside a size-10 row.
                        tableBodyR.addTCell(New Contents.Paragraph(D.Value(i, 9), New Properties.TextSize(9)))


                        tableBodyR.addTGrid("TYPE_INNER", 0.3)
                        tableBodyR.addTGrid("TYPE_OUTER", 1.3)

                        ' This body is attached immediately, ahead of the main body that is
                        ' attached at the end. With several marker rows, the reference bodies
                        ' appear in the order the markers occur in D.
                        Me.__Table.addTBody(tableBodyR)

                        'Pridani hlavicky zony
                        .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
                        ' The label cell spans all nine columns, matching the column count; the
                        ' cooling block spans eight.
                        .addTCell(New Contents.Paragraph("Assessed building/zone:"), New Properties.TextPadding(3), New Properties.MergeColumns(9))
                    Else
                        ' An ordinary row maps the values of columns 1 to 9 to the cells in order.
                        ' Column 1 is a left-aligned paragraph, column 3 a paragraph, and the rest
                        ' are text boxes.
                        .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))
                        .addTCell(New Contents.Paragraph(D.Value(i, 1), New Properties.AlignHorizontal("left")))
                        .addTCell(New Contents.TextBoxMultiline(D.Value(i, 2), 40))
                        .addTCell(New Contents.Paragraph(D.Value(i, 3)))
                        .addTCell(New Contents.TextBox(D.Value(i, 4)))
                        .addTCell(New Contents.TextBox(D.Value(i, 5)))
                        .addTCell(New Contents.TextBox(D.Value(i, 6)))
                        .addTCell(New Contents.TextBox(D.Value(i, 7)))
                        ' Columns 8 and 9 use the multiline box with 40, just like column 2, while
                        ' columns 4 to 7 use single text boxes.
                        .addTCell(New Contents.TextBoxMultiline(D.Value(i, 8), 40))
                        .addTCell(New Contents.TextBoxMultiline(D.Value(i, 9), 40))
                    End If

                Next

                .addTGrid("TYPE_INNER", 0.3)
                .addTGrid("TYPE_OUTER", 1.3)

            End With
            ' The main body is added after all reference bodies, which completes the table.
            Me.__Table.addTBody(tableBody)
        End Sub
    End Class


End Namespace
