' Builds the building identification section of the 2013 energy performance certificate protocol:
' an underlined heading paragraph followed by a table. init clears the inherited paragraph list,
' adds the heading, then assigns a fresh inherited table, so a repeated call yields one section
' rather than appending a second. The table has a one-column shaded caption header and a
' two-column body of eight label/value rows. Values come from D.Value(n, 1) for n from 1 to 8.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013
    Public Class IdentifikacniUdajeBudovy
        Inherits Block

        Public Overrides Sub init(ByVal D As Dataa.Data)
            ' The paragraph list is inherited and addParagraphs appends to it, so clearing first
            ' keeps a repeated init from duplicating the heading. The table needs no such step
            ' because addTable assigns a new Table.
            __Paragraphs.Clear()
            addParagraphs(D)
            addTable(D)
        End Sub

        Private Sub addParagraphs(ByVal D As Dataa.Data)
            __Paragraphs.Add(New Paragraph("<b><u>Základní informace o hodnocené budově</u></b>",
                                           New TextSize(13),
                                                                New AlignHorizontal("left")
                                          ))
        End Sub

        Private Sub addTable(ByVal D As Dataa.Data)
           
            __Table = New Table
            Dim th As New THeader
            ' The header's single 481-wide column spans both body columns, 262 + 219 = 481, so the
            ' caption lines up with the body's outer edges.
            th.addTColumn(481)
            th.addTRow(New TextSize(12),
                                      New AlignHorizontal("center"),
                                      New ColorBack("#F0F0F0")
                                      )

            th.addTCell(New Paragraph("<b>Identifikační údaje budovy</b>"),
                               New TextPadding(3, 3, 3, 3)
                               )
            ' The 1.3 outer border here matches the body's own outer border added at the end of
            ' this method.
            th.addTGrid("TYPE_OUTER", 1.3)
            __Table.addTHeader(th)

            Dim tb As New TBody
            ' Labels take the left 262 and entered values the right 219. Changing either width
            ' without the other breaks the match with the 481 header.
            tb.addTColumn(262)
            tb.addTColumn(219)

            ' Each row is declared with addTRow before its cells and gets exactly two addTCell
            ' calls, a shaded label and a value field, matching the two columns.
            tb.addTRow(New TextSize(11),
                             New AlignHorizontal("left")
                                     )
            tb.addTCell(New Paragraph(("Adresa budovy (místo, ulice, popisné číslo, PSČ)")),
                               New ColorBack("#F0F0F0")
                               )
            ' Body row n shows D.Value(n, 1): address 1, cadastral area 2, parcel number 3,
            ' operation date 4, owner 5, owner address 6, ID number 7, phone/e-mail 8. Only the
            ' first index changes, so moving a row means renumbering that index too.
            tb.addTCell(New TextBoxMultiline(D.Value(1, 1),
                                                 New TextSize(10),
                                                 44
                                                  )
                               )

            tb.addTRow(New TextSize(11),
                             New AlignHorizontal("left")
                                     )
            tb.addTCell(New Paragraph("Katastrální území:"),
                               New ColorBack("#F0F0F0")
                                )
            tb.addTCell(New TextBox(D.Value(2, 1),
                                         New TextSize(10)
                                         )
                               )
            tb.addTRow(New TextSize(11),
                                      New AlignHorizontal("left")
                                              )
            tb.addTCell(New Paragraph("Parcelní číslo:"),
                                New ColorBack("#F0F0F0")
                                )
            tb.addTCell(New TextBox(D.Value(3, 1),
                                         New TextSize(10)
                                        )
                               )


            tb.addTRow(New TextSize(11),
                                      New AlignHorizontal("left")
                                              )
            tb.addTCell(New Paragraph("Datum uvedení budovy do provozu<br>(nebo předpokládané datum uvedení do provozu):"),
                               New ColorBack("#F0F0F0")
                               )
            tb.addTCell(New TextBox(D.Value(4, 1),
                                        New TextSize(10)
                                        )
                              )

            tb.addTRow(New TextSize(11),
                                      New AlignHorizontal("left")
                                      )
            tb.addTCell(New Paragraph("Vlastník nebo stavebník:"),
                                New ColorBack("#F0F0F0")
                                )
            ' The owner field is multiline like the two address fields but passes 33 instead of 44
            ' as its last argument.
            tb.addTCell(New TextBoxMultiline(D.Value(5, 1),
                                          New TextSize(10),
                                                                                              33
                                                      )
                               )
            tb.addTRow(New TextSize(11),
                                      New AlignHorizontal("left")
                                      )

            tb.addTCell(New Paragraph("Adresa:"),
                                New ColorBack("#F0F0F0")
                                )
            tb.addTCell(New TextBoxMultiline(D.Value(6, 1),
                                          New TextSize(10),
                                                                           44
                                                     )
                              )

            tb.addTRow(New TextSize(11),
                                     New AlignHorizontal("left")
                                        )
            tb.addTCell(New Paragraph("IČ:"),
                                New ColorBack("#F0F0F0")
                              )
            tb.addTCell(New TextBox(D.Value(7, 1),
                                        New TextSize(10)
                                        )
                                )

            tb.addTRow(New TextSize(11),
                                     New AlignHorizontal("left")
                                   )
            tb.addTCell(New Paragraph("Tel./e-mail:"),
                               New ColorBack("#F0F0F0")
                               )
            tb.addTCell(New TextBox(D.Value(8, 1),
                                                 New TextSize(10)
                                              )
                               )

            ' Grid lines are added after all rows: thin 0.3 inner lines, a 1.3 horizontal line
            ' given the extra argument 4, and a 1.3 outer border.
            tb.addTGrid("TYPE_INNER", 0.3)
            tb.addTGrid("TYPE_HORIZONTAL", 1.3, 4)
            tb.addTGrid("TYPE_OUTER", 1.3)
            __Table.addTBody(tb)
        End Sub

    End Class
End Namespace
