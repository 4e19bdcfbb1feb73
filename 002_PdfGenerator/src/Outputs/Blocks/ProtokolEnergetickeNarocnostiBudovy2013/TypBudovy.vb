' Builds the building type block: a header, a 3 by 3 grid of checkbox options, and a row for other
' building kinds with a free text box. Checkbox states are read from D.Value(row, column) by their
' place on the page: rows 1 to 3 for the grid and row 4 for the other-kinds row. Both bodies span
' 481 points, the header width of 181 + 300.
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties
Imports PdfGenerator.Dataa

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013
    Public Class TypBudovy
        Inherits Block

        Public Overrides Sub init(ByVal D As Data)
            Paragraphs.Clear()

            addTable(D)
        End Sub

        Private Sub addTable(ByVal D As Data)
            __Table = New Contents.Tables.Table

            Dim H As New Contents.Tables.THeader

            ' 181 + 300 = 481, the same total as 22 + 139 + 22 + 138 + 22 + 138 in the first body
            ' and 22 + 101 + 358 in the second.
            H.addTColumn(181 + 300)

            H.addTRow(New TextSize(12), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
            H.addTCell(New Contents.Paragraph("<b>Typ budovy</b>"), _
                       New TextPadding(3, 3, 3, 3))
            H.addTGrid("TYPE_OUTER", 1.3)

            Table.addTHeader(H)

            'bod 1

            Dim B As New TBody

            B.addTColumn(22)
            B.addTColumn(139)
            B.addTColumn(22)
            B.addTColumn(138)
            B.addTColumn(22)
            B.addTColumn(138)

            B.addTRow(New TextSize(11), New AlignHorizontal("center"))

            ' Each checkbox reads the value at its grid row and position. For example, the third
            ' option of row 2 reads D.Value(2, 3).
            B.addTCell(New Contents.CheckBox(D.Value(1, 1)))
            B.addTCell(New Contents.Paragraph("Rodinný dům", New AlignHorizontal("left")))

            B.addTCell(New Contents.CheckBox(D.Value(1, 2)))
            B.addTCell(New Contents.Paragraph("Bytový dům", New AlignHorizontal("left")))

            B.addTCell(New Contents.CheckBox(D.Value(1, 3)))
            B.addTCell(New Contents.Paragraph("Budova pro ubytování a stravování", New AlignHorizontal("left")))


            B.addTRow(New TextSize(11), New AlignHorizontal("center"))

            B.addTCell(New Contents.CheckBox(D.Value(2, 1)))
            B.addTCell(New Contents.Paragraph("Administrativní budova", New AlignHorizontal("left")))

            B.addTCell(New Contents.CheckBox(D.Value(2, 2)))
            B.addTCell(New Contents.Paragraph("Budova pro zdravotnictví", New AlignHorizontal("left")))

            B.addTCell(New Contents.CheckBox(D.Value(2, 3)))
            B.addTCell(New Contents.Paragraph("Budova pro vzdělávání", New AlignHorizontal("left")))


            B.addTRow(New TextSize(11), New AlignHorizontal("center"))

            B.addTCell(New Contents.CheckBox(D.Value(3, 1)))
            B.addTCell(New Contents.Paragraph("Budova pro sport", New AlignHorizontal("left")))

            B.addTCell(New Contents.CheckBox(D.Value(3, 2)))
            B.addTCell(New Contents.Paragraph("Budova pro obchodní účely", New AlignHorizontal("left")))

            B.addTCell(New Contents.CheckBox(D.Value(3, 3)))
            B.addTCell(New Contents.Paragraph("Budova pro kulturu", New AlignHorizontal("left")))


            ' Thin inner lines are set first. The edge calls after it set heavy or hidden lines on
            ' chosen boundaries.
            B.addTGrid("TYPE_INNER", 0.3)

            B.addTGrid("TYPE_HORIZONTAL", 1.3, 0)
            ' Boundary 3 is the bottom of the three rows. It stays thin at 0.3 because the
            ' other-kinds body follows directly.
            B.addTGrid("TYPE_HORIZONTAL", 0.3, 3)

            B.addTGrid("TYPE_VERTICAL", 1.3, 0)
            ' Zero width at boundaries 1, 3 and 5 removes the line between each checkbox and its
            ' label. Width 1.3 at 0 and 6 forms the outer edges.
            B.addTGrid("TYPE_VERTICAL", 0, 1)
            B.addTGrid("TYPE_VERTICAL", 0, 3)
            B.addTGrid("TYPE_VERTICAL", 0, 5)
            B.addTGrid("TYPE_VERTICAL", 1.3, 6)

            Table.addTBody(B)

            'bod 2

            B = New TBody

            B.addTColumn(22)
            B.addTColumn(101)
            B.addTColumn(358)

            ' Top alignment keeps the checkbox and label on the first line when the multiline text
            ' box grows.
            B.addTRow(New TextSize(11), New AlignHorizontal("center"), New AlignVertical("top"))

            B.addTCell(New Contents.CheckBox(D.Value(4, 1)))
            B.addTCell(New Contents.Paragraph("Jiné druhy budovy:", New AlignHorizontal("left")))
            ' Text for other building kinds comes from D.Value(4, 2), beside the checkbox at
            ' D.Value(4, 1).
            B.addTCell(New Contents.TextBoxMultiline(D.Value(4, 2), New TextSize(10), New AlignHorizontal("left"), 33))


            B.addTGrid("TYPE_HORIZONTAL", 0.3, 0)
            ' A heavy line at boundary 1, the bottom of the single row, closes the table frame.
            B.addTGrid("TYPE_HORIZONTAL", 1.3, 1)

            B.addTGrid("TYPE_VERTICAL", 1.3, 0)
            B.addTGrid("TYPE_VERTICAL", 1.3, 3)

            Table.addTBody(B)
        End Sub
    End Class
End Namespace
