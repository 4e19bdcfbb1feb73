' Builds the section on the efficiency requirements for the cooling system: a heading, a note
' paragraph and a five-column table. init clears the paragraphs before adding the three texts, and
' addTable replaces the table. Unlike the cooling and ventilation blocks, the loop has no
' reference-building branch. Each row from 1 to D.Count() becomes one body row of five text boxes,
' taken from the values of columns 1 to 5.
Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013


    Public Class B2BPozadavkyNaUcinnostTechnickehoSystemuChlazeni
        Inherits Block
        ''' <summary>
        ''' The paragraph list is cleared on each call because it is appended to, while the table is
        ''' replaced outright.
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

            Me.__Paragraphs.Add(New Contents.Paragraph("<b>b.2.b) requirements for the efficiency of the cooling system</b>", New Properties.TextSize(12), New Properties.AlignHorizontal("left")))
            Me.__Paragraphs.Add(New Contents.Paragraph("<u>Note:</u>", New Properties.TextSize(10), New Properties.AlignHorizontal("left")))
            ' Only this note is justified; the heading and the "Note:" line are left-aligned at
            ' sizes 12 and 10.
            Me.__Paragraphs.Add(New Contents.Paragraph("The evaluation of the fulfillment of requirements is required only for larger changes of the building and for other than larger changes of the completed building in the case of evaluation of energy performance in accordance with § 6, paragraph 2, point. c).", New Properties.TextSize(10), New Properties.AlignHorizontal("justified")))


        End Sub
        Private Sub addTable(D As Dataa.Data)
            ' No rowsMin is set here, unlike the other two blocks.
            Me.__Table = New Contents.Tables.Table()

            'Nastaveni hlavicky
            Dim tableHeader As New Contents.Tables.THeader()
            'NASTAVENI SIRKY VSECH SLOUPCU NA TABULCE
            tableHeader.addTColumn(127)
            ' Together with the first column of 127, the widths add up to 127+114+86+93+61 = 481.
            ' The body repeats the same list.
            tableHeader.addTColumn(114)
            tableHeader.addTColumn(86)
            tableHeader.addTColumn(93)
            tableHeader.addTColumn(61)

            'Zadani hlavicky - radek
            tableHeader.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.AlignVertical("top"), New Properties.ColorBack("#F0F0F0"))
            ' The first header cell spans both header rows, which is why the unit row below starts
            ' at column 2.
            tableHeader.addTCell(New Contents.Paragraph("<b>Assessed<br>building/zone</b>"), New Properties.AlignVertical("middle"), New Properties.MergeRows(2))
            tableHeader.addTCell(New Contents.Paragraph("<b>Type of cooling<br>system</b>"))
            tableHeader.addTCell(New Contents.Paragraph("<b>Cooling factor<br>of cold source<br><br>EER<sub>C,gen</sub></b>"))
            tableHeader.addTCell(New Contents.Paragraph("<b>Cooling factor<br>of reference<br>cold source<br>EER<sub>C,gen</sub></b>"))
            tableHeader.addTCell(New Contents.Paragraph("<b>Fulfilled</b>"))

            'Radek pro jednotky
            tableHeader.addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
            tableHeader.moveToTColumn(2)
            tableHeader.addTCell(New Contents.Paragraph("[-]"))
            tableHeader.addTCell(New Contents.Paragraph("[-]"))
            tableHeader.addTCell(New Contents.Paragraph("[-]"))
            ' The last column holds the "[yes/no]" unit, and its body cell is filled as given,
            ' just like the other cells.
            tableHeader.addTCell(New Contents.Paragraph("[yes/no]"))

            tableHeader.addTGrid("TYPE_INNER", 0.3)
            tableHeader.addTGrid("TYPE_OUTER", 1.3)

            Me.__Table.addTHeader(tableHeader)

            'Telo tabulky
            Dim tableBody As New Contents.Tables.TBody()
            With tableBody
                'NASTAVENI SIRKY VSECH SLOUPCU NA TABULCE
                .addTColumn(127)
                .addTColumn(114)
                .addTColumn(86)
                .addTColumn(93)
                .addTColumn(61)

                'Pridani vsech zaznamu
                For i As Integer = 1 To D.Count()

                    .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))
                    ' Only the first cell is left-aligned; the rest follow the row's centre
                    ' alignment.
                    .addTCell(New Contents.TextBox(D.Value(i, 1), New Properties.AlignHorizontal("left")))
                    .addTCell(New Contents.TextBox(D.Value(i, 2)))
                    .addTCell(New Contents.TextBox(D.Value(i, 3)))
                    .addTCell(New Contents.TextBox(D.Value(i, 4)))
                    .addTCell(New Contents.TextBox(D.Value(i, 5)))


                Next

                .addTGrid("TYPE_INNER", 0.3)
                .addTGrid("TYPE_OUTER", 1.3)

            End With
            ' There is a single body, so the table has only the header and this body.
            Me.__Table.addTBody(tableBody)
        End Sub
    End Class


End Namespace
