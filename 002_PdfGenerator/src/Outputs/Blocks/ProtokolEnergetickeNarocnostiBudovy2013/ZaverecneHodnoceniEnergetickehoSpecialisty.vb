' Lays out the specialist's final assessment: a heading paragraph followed by one table made of
' five bodies, one for each purpose the certificate may serve. init clears the inherited paragraph
' list, then addParagraphs adds the heading and addTable assigns a new table to __Table. Every
' body has the same two columns (403 and 78), a grey bold heading row merged across both columns,
' and one or more bullet rows that pair a label with a value. The values are read from D.Value(1,
' 1) to D.Value(10, 1) in order down the table; only the first index changes.
Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013

    ''' <summary>
    ''' Unlike the measures-assessment block, this block fills both __Paragraphs and __Table.
    ''' </summary>
    Public Class ZaverecneHodnoceniEnergetickehoSpecialisty
        Inherits Block

        ''' <summary>
        ''' The paragraph list is cleared before addParagraphs runs, so each call to init leaves
        ''' exactly one heading.
        ''' </summary>
        Public Overrides Sub init(ByVal D As Dataa.Data)
            'Variables
            __Paragraphs.Clear()

            'Paragraphs
            addParagraphs(D)

            'Tables
            addTable(D)
        End Sub


        ''' <summary>
        ''' D is not read here. The heading is fixed text at size 13, larger than the size 10 used
        ''' in every table row.
        ''' </summary>
        Private Sub addParagraphs(ByVal D As Dataa.Data)
            __Paragraphs.Add(New Contents.Paragraph("<b><u>Závěrečné hodnocení energetického specialisty</u></b>", _
                                                    New Properties.TextSize(13), _
                                                    New Properties.AlignHorizontal("left")))
        End Sub


        ''' <summary>
        ''' Each of the five groups is a separate TBody with its own inner 0.3 lines and outer 1.3
        ''' line, which frames each group on its own within the single table.
        ''' </summary>
        Private Sub addTable(ByVal D As Dataa.Data)
            Dim tBody As Contents.Tables.TBody

            'Table
            __Table = New Contents.Tables.Table


            'Tables bodies
            tBody = New Contents.Tables.TBody
            With tBody

                ' 403 + 78 = 481, the same total width as the tables in the measures-assessment
                ' block.
                .addTColumn(403.0)
                .addTColumn(78.0)
                .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
                ' The group heading spans both columns, so this row has a single cell.
                .addTCell(New Contents.Paragraph("<b>Nová budova nebo budova s téměř nulovou spotřebou energie</b>"), _
                         New Properties.TextPadding(4, 3, 4, 3), New Properties.MergeColumns(2), New Properties.ColorBack("#F0F0F0"))

                .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
                ' The indent and bullet are built from &nbsp; entities. Keep the same count on
                ' every bullet row so the bullets line up.
                .addTCell(New Contents.Paragraph("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;•&nbsp;&nbsp;&nbsp;&nbsp;Splňuje požadavek podle § 6 odst. 1"))
                ' The value is centred on the content itself, while the row's default alignment
                ' stays left for the bullet label.
                .addTCell(New Contents.TextBox(D.Value(1, 1), New Properties.AlignHorizontal("center")))

                .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
                .addTCell(New Contents.Paragraph("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;•&nbsp;&nbsp;&nbsp;&nbsp;Třída energetické náročnosti budovy pro celkovou dodanou energii"))
                ' D.Value(2, 1) is passed to a Paragraph rather than a TextBox. Every "Třída
                ' energetické náročnosti" row does the same, reading values 7, 8, 9 and 10 in the
                ' later bodies.
                .addTCell(New Contents.Paragraph(D.Value(2, 1), New Properties.AlignHorizontal("center")))

                'Grid settings
                .addTGrid("TYPE_INNER", 0.3)
                .addTGrid("TYPE_OUTER", 1.3)
            End With
            __Table.addTBody(tBody)

            tBody = New Contents.Tables.TBody
            With tBody

                .addTColumn(403.0)
                .addTColumn(78.0)
                .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
                ' The second body is the largest group: four requirement rows read D.Value(3, 1)
                ' to D.Value(6, 1), and its class row reads D.Value(7, 1).
                .addTCell(New Contents.Paragraph("<b>Větší změna dokončené budovy nebo jiná změna dokončené budovy</b>"), _
                         New Properties.TextPadding(4, 3, 4, 3), New Properties.MergeColumns(2), New Properties.ColorBack("#F0F0F0"))

                .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
                .addTCell(New Contents.Paragraph("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;•&nbsp;&nbsp;&nbsp;&nbsp;Splňuje požadavek podle § 6 odst. 2 písm. a)"))
                .addTCell(New Contents.TextBox(D.Value(3, 1), New Properties.AlignHorizontal("center")))

                .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
                .addTCell(New Contents.Paragraph("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;•&nbsp;&nbsp;&nbsp;&nbsp;Splňuje požadavek podle § 6 odst. 2 písm. b)"))
                .addTCell(New Contents.TextBox(D.Value(4, 1), New Properties.AlignHorizontal("center")))

                .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
                .addTCell(New Contents.Paragraph("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;•&nbsp;&nbsp;&nbsp;&nbsp;Splňuje požadavek podle § 6 odst. 2 písm. c)"))
                .addTCell(New Contents.TextBox(D.Value(5, 1), New Properties.AlignHorizontal("center")))

                .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
                .addTCell(New Contents.Paragraph("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;•&nbsp;&nbsp;&nbsp;&nbsp;Plnění požadavků na energetickou náročnost budovy se nevyžaduje"))
                .addTCell(New Contents.TextBox(D.Value(6, 1), New Properties.AlignHorizontal("center")))

                .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
                .addTCell(New Contents.Paragraph("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;•&nbsp;&nbsp;&nbsp;&nbsp;Třída energetické náročnosti budovy pro celkovou dodanou energii"))
                .addTCell(New Contents.Paragraph(D.Value(7, 1), New Properties.AlignHorizontal("center")))

                'Grid settings
                .addTGrid("TYPE_INNER", 0.3)
                .addTGrid("TYPE_OUTER", 1.3)
            End With
            __Table.addTBody(tBody)

            tBody = New Contents.Tables.TBody
            With tBody

                .addTColumn(403.0)
                .addTColumn(78.0)
                .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
                ' The last three bodies each have only a heading row and a class row, reading
                ' D.Value(8, 1), D.Value(9, 1) and D.Value(10, 1) in turn.
                .addTCell(New Contents.Paragraph("<b>Budova užívaná orgánem veřejné moci</b>"), _
                         New Properties.TextPadding(4, 3, 4, 3), New Properties.MergeColumns(2), New Properties.ColorBack("#F0F0F0"))

                .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
                .addTCell(New Contents.Paragraph("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;•&nbsp;&nbsp;&nbsp;&nbsp;Třída energetické náročnosti budovy pro celkovou dodanou energii"))
                .addTCell(New Contents.Paragraph(D.Value(8, 1), New Properties.AlignHorizontal("center")))

                'Grid settings
                .addTGrid("TYPE_INNER", 0.3)
                .addTGrid("TYPE_OUTER", 1.3)
            End With
            __Table.addTBody(tBody)

            tBody = New Contents.Tables.TBody
            With tBody

                .addTColumn(403.0)
                .addTColumn(78.0)
                .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
                .addTCell(New Contents.Paragraph("<b>Prodej nebo pronájem budovy nebo její části</b>"), _
                         New Properties.TextPadding(4, 3, 4, 3), New Properties.MergeColumns(2), New Properties.ColorBack("#F0F0F0"))

                .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
                .addTCell(New Contents.Paragraph("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;•&nbsp;&nbsp;&nbsp;&nbsp;Třída energetické náročnosti budovy pro celkovou dodanou energii"))
                .addTCell(New Contents.Paragraph(D.Value(9, 1), New Properties.AlignHorizontal("center")))

                'Grid settings
                .addTGrid("TYPE_INNER", 0.3)
                .addTGrid("TYPE_OUTER", 1.3)
            End With
            __Table.addTBody(tBody)

            tBody = New Contents.Tables.TBody
            With tBody

                .addTColumn(403.0)
                .addTColumn(78.0)
                .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
                .addTCell(New Contents.Paragraph("<b>Jiný účel zpracování průkazu</b>"), _
                         New Properties.TextPadding(4, 3, 4, 3), New Properties.MergeColumns(2), New Properties.ColorBack("#F0F0F0"))

                .addTRow(New Properties.TextSize(10), New Properties.AlignHorizontal("left"))
                .addTCell(New Contents.Paragraph("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;•&nbsp;&nbsp;&nbsp;&nbsp;Třída energetické náročnosti budovy pro celkovou dodanou energii"))
                ' D.Value(10, 1) is the highest index this block reads.
                .addTCell(New Contents.Paragraph(D.Value(10, 1), New Properties.AlignHorizontal("center")))

                'Grid settings
                .addTGrid("TYPE_INNER", 0.3)
                .addTGrid("TYPE_OUTER", 1.3)
            End With
            __Table.addTBody(tBody)
        End Sub

    End Class

End Namespace
