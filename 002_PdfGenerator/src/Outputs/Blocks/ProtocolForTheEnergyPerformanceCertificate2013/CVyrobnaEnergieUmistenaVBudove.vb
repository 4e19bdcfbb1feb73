' Builds section c) of the energy performance certificate protocol: a bold heading and a table of
' the energy production facilities in or on the building. init resets the inherited paragraphs,
' then addParagraphs and addTable fill the inherited __Paragraphs and __Table from one Data
' instance. The table has a two-row grey header and a body of five producers, each spanning two
' rows: one for energy used in the building and one for energy delivered out of it. Body numbers
' come from D.Value(row, column), with rows 1 to 10 and columns 1 to 5.
Imports PdfGenerator.Dataa

Namespace PdfGenerator.Outputs.Blocks.ProtocolForTheEnergyPerformanceCertificate2013
Public Class CVyrobnaEnergieUmistenaVBudove
    Inherits Block

    ''' <summary>
    ''' Clearing first keeps a repeated init from stacking a second heading; the table needs no
    ''' clearing because addTable assigns a new one each time.
    ''' </summary>
    Public Overrides Sub init(ByVal D As Data)
        __Paragraphs.Clear()
        addParagraphs(D)
        addTable(D)
    End Sub

    Private Sub addParagraphs(ByVal D As Data)
        __Paragraphs.Add(New Contents.Paragraph("<b>c) energy production facility located in the building, on the building or on attached auxiliary objects</b>",
                                                New Properties.TextSize(12), New Properties.AlignHorizontal("left")))
    End Sub

    ''' <summary>
    ''' Header and body are built as separate parts, and each declares its own seven column widths,
    ''' which must stay identical so the header columns line up over the body.
    ''' </summary>
    Private Sub addTable(ByVal D As Data)
        __Table = New Contents.Tables.Table()

        Dim TH As New Contents.Tables.THeader
        With TH
            ' The widths sum to 85+78+71+56+56+64+71 = 481, the same total as the two-column table
            ' in DatumVypracovaniPrukazu.
            .addTColumn(85)
            .addTColumn(78)
            .addTColumn(71)
            .addTColumn(56)
            .addTColumn(56)
            .addTColumn(64)
            .addTColumn(71)
            ' The first header row carries the column titles, stacked with <br> line breaks; the
            ' first cell adds its own left and middle alignment to the row's centred, top-aligned
            ' settings.
            .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.AlignVertical("top"), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph("<b>Production<br>type</b>", New Properties.AlignHorizontal("left")), New Properties.AlignVertical("middle"))
            .addTCell(New Contents.Paragraph("<b>Utilization of<br>produced<br>energy</b>"))
            .addTCell(New Contents.Paragraph("<b>Produced<br>energy</b>"))
            .addTCell(New Contents.Paragraph("<b>Total<br>primary<br>energy<br>factor</b>"))
            .addTCell(New Contents.Paragraph("<b>Non-<br>renew-<br>able<br>primary<br>energy<br>factor</b>"))
            .addTCell(New Contents.Paragraph("<b>Total<br>primary<br>energy</b>"))
            .addTCell(New Contents.Paragraph("<b>Non-<br>renewable<br>primary<br>energy</b>"))
            ' The second header row gives the units for each column, with the utilization column
            ' left blank because it holds text, not a quantity.
            .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph("units", New Properties.AlignHorizontal("left")))
            .addTCell(New Contents.Paragraph(""))
            .addTCell(New Contents.Paragraph("[MWh/year]"))
            .addTCell(New Contents.Paragraph("[-]"))
            .addTCell(New Contents.Paragraph("[-]"))
            .addTCell(New Contents.Paragraph("[MWh/year]"))
            .addTCell(New Contents.Paragraph("[MWh/year]"))
            ' The 0.3 grid covers the inner cells. The 1.3 entries use indices 0 and 7 for the
            ' verticals and 0 and 2 for the horizontals, which with seven columns and two rows are
            ' the outer boundaries of the header.
            .addTGrid("TYPE_INNER", 0.3)
            .addTGrid("TYPE_HORIZONTAL", 1.3, 0)
            .addTGrid("TYPE_HORIZONTAL", 0.3, 2)
            .addTGrid("TYPE_HORIZONTAL", 1.3, 2, New List(Of Integer)({1, 2}))
            .addTGrid("TYPE_VERTICAL", 1.3, 0)
            .addTGrid("TYPE_VERTICAL", 1.3, 7)
        End With
        __Table.addTHeader(TH)

        Dim TB As New Contents.Tables.TBody
        With TB
            .addTColumn(85)
            .addTColumn(78)
            .addTColumn(71)
            .addTColumn(56)
            .addTColumn(56)
            .addTColumn(64)
            .addTColumn(71)

            ' Body rows come in pairs: odd Data rows 1, 3, 5, 7 and 9 hold energy used in the
            ' building, and each following even row holds the energy delivered out of it for the
            ' same producer.
            .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
            ' The producer label is merged over two rows, so it also covers the delivery row that
            ' follows.
            .addTCell(New Contents.Paragraph("Cogeneration<br>unit EP<sub>CHP</sub><br>- heat", New Properties.AlignHorizontal("left")), _
                      New Properties.MergeRows(2), New Properties.ColorBack("#F0F0F0"))
            ' Only the "Building" cells get the extra padding (6, 3, 6, 3); the delivery labels
            ' use the default.
            .addTCell(New Contents.Paragraph("Building"), New Properties.TextPadding(6, 3, 6, 3), New Properties.ColorBack("#F0F0F0"))
            ' Columns 1 to 5 of each Data row fill, in the header's order, produced energy, the
            ' total and non-renewable primary energy factors, and total and non-renewable primary
            ' energy.
            .addTCell(New Contents.Paragraph(D.Value(1, 1)))
            .addTCell(New Contents.Paragraph(D.Value(1, 2)))
            .addTCell(New Contents.Paragraph(D.Value(1, 3)))
            .addTCell(New Contents.Paragraph(D.Value(1, 4)))
            .addTCell(New Contents.Paragraph(D.Value(1, 5)))

            .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
            ' The merged label above still occupies the first column of this row, so the cursor
            ' moves to column 2 before any cells are added; the same call recurs in every delivery
            ' row.
            .moveToTColumn(2)
            .addTCell(New Contents.Paragraph("Delivery out of<br>the building"), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph(D.Value(2, 1)))
            .addTCell(New Contents.Paragraph(D.Value(2, 2)))
            .addTCell(New Contents.Paragraph(D.Value(2, 3)))
            .addTCell(New Contents.Paragraph(D.Value(2, 4)))
            .addTCell(New Contents.Paragraph(D.Value(2, 5)))

            .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
            .addTCell(New Contents.Paragraph("Cogeneration<br>unit EP<sub>CHP</sub><br>- electricity", New Properties.AlignHorizontal("left")), _
                       New Properties.MergeRows(2), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph("Building"), New Properties.TextPadding(6, 3, 6, 3), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph(D.Value(3, 1)))
            .addTCell(New Contents.Paragraph(D.Value(3, 2)))
            .addTCell(New Contents.Paragraph(D.Value(3, 3)))
            .addTCell(New Contents.Paragraph(D.Value(3, 4)))
            .addTCell(New Contents.Paragraph(D.Value(3, 5)))

            .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
            .moveToTColumn(2)
            .addTCell(New Contents.Paragraph("Delivery out of<br>the building"), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph(D.Value(4, 1)))
            .addTCell(New Contents.Paragraph(D.Value(4, 2)))
            .addTCell(New Contents.Paragraph(D.Value(4, 3)))
            .addTCell(New Contents.Paragraph(D.Value(4, 4)))
            .addTCell(New Contents.Paragraph(D.Value(4, 5)))

            .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
            .addTCell(New Contents.Paragraph("Photovoltaic<br>panels EP<sub>PV</sub><br>- electricity", New Properties.AlignHorizontal("left")), _
                      New Properties.MergeRows(2), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph("Building"), New Properties.TextPadding(6, 3, 6, 3), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph(D.Value(5, 1)))
            .addTCell(New Contents.Paragraph(D.Value(5, 2)))
            .addTCell(New Contents.Paragraph(D.Value(5, 3)))
            .addTCell(New Contents.Paragraph(D.Value(5, 4)))
            .addTCell(New Contents.Paragraph(D.Value(5, 5)))

            .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
            .moveToTColumn(2)
            .addTCell(New Contents.Paragraph("Delivery out of<br>the building"), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph(D.Value(6, 1)))
            .addTCell(New Contents.Paragraph(D.Value(6, 2)))
            .addTCell(New Contents.Paragraph(D.Value(6, 3)))
            .addTCell(New Contents.Paragraph(D.Value(6, 4)))
            .addTCell(New Contents.Paragraph(D.Value(6, 5)))

            .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
            .addTCell(New Contents.Paragraph("Solar thermal<br>systems Q<sub>H,sc,sys</sub><br>- heat", New Properties.AlignHorizontal("left")), _
                      New Properties.MergeRows(2), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph("Building"), New Properties.TextPadding(6, 3, 6, 3), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph(D.Value(7, 1)))
            .addTCell(New Contents.Paragraph(D.Value(7, 2)))
            .addTCell(New Contents.Paragraph(D.Value(7, 3)))
            .addTCell(New Contents.Paragraph(D.Value(7, 4)))
            .addTCell(New Contents.Paragraph(D.Value(7, 5)))

            .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
            .moveToTColumn(2)
            .addTCell(New Contents.Paragraph("Delivery out of<br>the building"), New Properties.ColorBack("#F0F0F0"))
            ' From Data row 8 on, values go into Contents.TextBox cells instead of
            ' Contents.Paragraph, the same content type the date block uses for its value.
            .addTCell(New Contents.TextBox(D.Value(8, 1)))
            .addTCell(New Contents.TextBox(D.Value(8, 2)))
            .addTCell(New Contents.TextBox(D.Value(8, 3)))
            .addTCell(New Contents.TextBox(D.Value(8, 4)))
            .addTCell(New Contents.TextBox(D.Value(8, 5)))

            .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
            .addTCell(New Contents.Paragraph("Others", New Properties.AlignHorizontal("left")), New Properties.MergeRows(2), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.Paragraph("Building"), New Properties.TextPadding(6, 3, 6, 3), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.TextBox(D.Value(9, 1)))
            .addTCell(New Contents.TextBox(D.Value(9, 2)))
            .addTCell(New Contents.TextBox(D.Value(9, 3)))
            .addTCell(New Contents.TextBox(D.Value(9, 4)))
            .addTCell(New Contents.TextBox(D.Value(9, 5)))

            .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("center"))
            .moveToTColumn(2)
            .addTCell(New Contents.Paragraph("Delivery out of<br>the building"), New Properties.ColorBack("#F0F0F0"))
            .addTCell(New Contents.TextBox(D.Value(10, 1)))
            .addTCell(New Contents.TextBox(D.Value(10, 2)))
            .addTCell(New Contents.TextBox(D.Value(10, 3)))
            .addTCell(New Contents.TextBox(D.Value(10, 4)))
            .addTCell(New Contents.TextBox(D.Value(10, 5)))

            ' Body grid: thin inner lines, a 1.3 horizontal line at index 10 below the last of the
            ' ten rows, and 1.3 verticals at 0 and 7 for the outer sides. A further 1.3 vertical
            ' at 2 sets the two label columns apart from the five numeric ones. Horizontal index 0
            ' is drawn at 0.3 and again at 1.3 with the column list {1, 2}.
            .addTGrid("TYPE_INNER", 0.3)
            .addTGrid("TYPE_HORIZONTAL", 0.3, 0)
            .addTGrid("TYPE_HORIZONTAL", 1.3, 0, New List(Of Integer)({1, 2}))
            .addTGrid("TYPE_HORIZONTAL", 1.3, 10)
            .addTGrid("TYPE_VERTICAL", 1.3, 0)
            .addTGrid("TYPE_VERTICAL", 1.3, 2)
            .addTGrid("TYPE_VERTICAL", 1.3, 7)
        End With
        ' The body is attached after the header, completing the table created at the start of
        ' addTable.
        __Table.addTBody(TB)
    End Sub

End Class
End Namespace
