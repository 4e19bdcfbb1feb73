' Builds the purpose section of the 2013 protocol: a large centered title, an underlined
' subheading, and a checkbox table stating why the certificate was prepared. The table holds two
' bodies, each 481 wide like the other 2013 block. The first has three rows, each with two
' checkbox/label pairs reading D.Value(r, 1) and D.Value(r, 2) for r from 1 to 3. The second has
' one row with checkbox D.Value(4, 1), a label and a multiline text box D.Value(4, 2) for any
' other purpose.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties
Imports PdfGenerator.Dataa

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013
    Public Class UcelZpracovaniPrukazu
        Inherits Block

        Public Overrides Sub init(ByVal D As Dataa.Data)
            __Paragraphs.Clear()
            addParagraphs(D)
            addTable(D)
        End Sub

        Private Sub addParagraphs(ByVal D As Dataa.Data)
            ' The title is added first so it sits above the subheading. Both go into the inherited
            ' list that init clears beforehand.
            __Paragraphs.Add(New Paragraph("<b>Protokol k průkazu energetické náročnosti budovy</b>",
                                           New TextSize(17),
                                           New AlignHorizontal("center")
                                          ))
            __Paragraphs.Add(New Paragraph("<b><u>Účel zpracování průkazu</u></b>",
                                                New TextSize(13),
                                                           New AlignHorizontal("left")
                                          ))
        End Sub
        Private Sub addTable(ByVal D As Dataa.Data)
            __Table = New Table
            Dim tb As New TBody

            ' The four columns are 22 + 210 + 22 + 227 = 481. Narrow checkbox columns alternate
            ' with label columns so each row holds two options.
            tb.addTColumn(22)
            tb.addTColumn(210)
            tb.addTColumn(22)
            tb.addTColumn(227)

            ' Row alignment is center, which places the checkbox in its narrow column. Each label
            ' paragraph overrides this with left.
            tb.addTRow(New TextSize(11),
                                        New AlignHorizontal("center")
                                        )
            ' In each row the left checkbox reads second index 1 and the right checkbox index 2,
            ' with the first index equal to the row: row 2 uses D.Value(2, 1) for sale and
            ' D.Value(2, 2) for rent.
            tb.addTCell(New CheckBox(D.Value(1, 1))
                                  )
            tb.addTCell(New Paragraph("Nová budova",
                                           New AlignHorizontal("left")
                                           )
                                  )
            tb.addTCell(New CheckBox(D.Value(1, 2))
                                     )
            tb.addTCell(New Paragraph("Budova užívaná orgánem veřejné moci",
                                               New AlignHorizontal("left")
                                           )
                                  )

            tb.addTRow(New TextSize(11),
                                        New AlignHorizontal("center")
                                        )
            tb.addTCell(New CheckBox(D.Value(2, 1))
                                          )
            tb.addTCell(New Paragraph("Prodej budovy nebo její části",
                                           New AlignHorizontal("left")
                                           )
                                           )
            tb.addTCell(New CheckBox(D.Value(2, 2))
                                       )
            tb.addTCell(New Paragraph("Pronájem budovy nebo její části",
                                           New AlignHorizontal("left")
                                           )
                                           )
     
            tb.addTRow(New TextSize(11),
                                       New AlignHorizontal("center")
                                       )
            tb.addTCell(New CheckBox(D.Value(3, 1))
                                                      )
            tb.addTCell(New Paragraph("Větší změna dokončené budovy",
                                           New AlignHorizontal("left")
                                           )
                                           )
            tb.addTCell(New CheckBox(D.Value(3, 2))
                                                      )
            tb.addTCell(New Paragraph("Budova s téměř nulovou spotřebou energie",
                                           New AlignHorizontal("left")
                                           )
                                           )
            
            ' Only these selected lines are drawn: one horizontal call with argument 0 and
            ' vertical calls with 0 and 4. No inner grid is added to this body.
            tb.addTGrid("TYPE_HORIZONTAL", 1.3, 0)
            tb.addTGrid("TYPE_VERTICAL", 1.3, 0)
            tb.addTGrid("TYPE_VERTICAL", 1.3, 4)
            __Table.addTBody(tb)
         
            ' tb is pointed at a new body after the first was passed to addTBody. Reassigning the
            ' variable does not alter the body already handed over, so the second one is built
            ' independently.
            tb = New TBody
            
                ' The three columns are 22 + 111 + 348 = 481, keeping this body as wide as the
                ' first.
                tb.addTColumn(22)
                tb.addTColumn(111)
                tb.addTColumn(348)

                ' Top vertical alignment keeps the checkbox and label at the top of the row when
                ' the multiline box makes it taller.
                tb.addTRow(New TextSize(11),
                                                       New AlignHorizontal("center"),
                                                       New AlignVertical("top")
                                                                )

                tb.addTCell(New CheckBox(D.Value(4, 1)))

                tb.addTCell(New Paragraph("Jiný účel zpracování:",
                                           New AlignHorizontal("left")
                                           )
                                           )
            tb.addTCell(New TextBoxMultiline(D.Value(4, 2),
                                               New TextSize(10),
                                                           New AlignHorizontal("left"),
                                                           33
                                                                )
                                                           )

            ' The grid arguments here are 1 for horizontal and 0 and 3 for vertical, against this
            ' body's three columns.
            tb.addTGrid("TYPE_HORIZONTAL", 1.3, 1)
            tb.addTGrid("TYPE_VERTICAL", 1.3, 0)
            tb.addTGrid("TYPE_VERTICAL", 1.3, 3)

            __Table.addTBody(tb)

        End Sub
    End Class
End Namespace
