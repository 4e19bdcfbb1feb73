' Lays out a building identification header as one table built from three bodies added in order.
' init clears the inherited paragraphs and calls addTable. addTable creates a new __Table and
' fills each body with label paragraphs and text boxes read from D.Value by row and column index.
' The bodies differ only in how their right-hand columns are split, and each body's widths add up
' to 481.
Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013

    Public Class Strana02Uvod
        Inherits Block

        Public Sub New()
        End Sub

        Public Overrides Sub init(ByVal D As Dataa.Data)
            __Paragraphs.Clear()
            addTable(D)
        End Sub

        Private Sub addTable(ByVal D As Dataa.Data)
            __Table = New Contents.Tables.Table()

            Dim tb = New Contents.Tables.TBody()
            With tb
                ' 78 + 193 + 82 + 128 = 481; the first two widths repeat in every body, so the
                ' label and value columns stay aligned down the table.
                .addTColumn(78)
                .addTColumn(193)
                .addTColumn(82)
                .addTColumn(128)

                .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
                .addTCell(New Contents.Paragraph("<b>Názov budovy:</b>"))
                .addTCell(New Contents.TextBox(D.Value(1, 1), 10))
                .addTCell(New Contents.Paragraph("<b>Parc. č.:</b>"))
                .addTCell(New Contents.TextBox(D.Value(1, 2), 10))

                ' This row passes an extra 10 before the row style, unlike every other row in this
                ' block.
                .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), 10, "NARROW")
                .addTCell(New Contents.Paragraph("<b>Ulica, číslo:</b>"))
                .addTCell(New Contents.TextBox(D.Value(2, 1), 10))
                .addTCell(New Contents.Paragraph("<b>Katastrálne územie:</b>"))
                .addTCell(New Contents.TextBox(D.Value(2, 2), 10))

                .addTGrid("TYPE_HORIZONTAL", 0.3, 0)
                .addTGrid("TYPE_VERTICAL", 0.3, 0)
                .addTGrid("TYPE_VERTICAL", 0.3, 4)
            End With
            __Table.addTBody(tb)

            tb = New Contents.Tables.TBody()
            With tb
                .addTColumn(78)
                .addTColumn(193)
                ' Here the third column widens to 140 for a longer label and the fourth narrows to
                ' 70, keeping the total at 78 + 193 + 140 + 70 = 481.
                .addTColumn(140)
                .addTColumn(70)

                .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
                .addTCell(New Contents.Paragraph("<b>Obec:</b>"))
                .addTCell(New Contents.TextBox(D.Value(3, 1), 10))
                .addTCell(New Contents.Paragraph("<b>Podiel celkovej podlahovej plochy:</b>"))
                .addTCell(New Contents.TextBox(D.Value(3, 2), 10))

                .addTGrid("TYPE_VERTICAL", 0.3, 0)
                .addTGrid("TYPE_VERTICAL", 0.3, 4)
            End With
            __Table.addTBody(tb)

            tb = New Contents.Tables.TBody()
            With tb
                .addTColumn(78)
                .addTColumn(193)
                .addTColumn(82)
                .addTColumn(113)
                ' A 15-wide fifth column holds the percent sign after each category value; 82 +
                ' 113 + 15 = 210 matches 140 + 70 and 82 + 128 in the bodies above.
                .addTColumn(15)

                .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
                .addTCell(New Contents.Paragraph("<b>Okres:</b>"))
                .addTCell(New Contents.TextBox(D.Value(4, 1), 10))
                .addTCell(New Contents.Paragraph("kategória:"))
                .addTCell(New Contents.TextBox(D.Value(4, 2), 10))
                .addTCell(New Contents.Paragraph("%"))

                .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
                .addTCell(New Contents.Paragraph("<b>Kategória budovy:</b>"))
                .addTCell(New Contents.TextBox(D.Value(5, 1), 10))
                .addTCell(New Contents.Paragraph("kategória:"))
                .addTCell(New Contents.TextBox(D.Value(5, 2), 10))
                .addTCell(New Contents.Paragraph("%"))

                .addTGrid("TYPE_HORIZONTAL", 0.3, 2)
                .addTGrid("TYPE_VERTICAL", 0.3, 0)
                .addTGrid("TYPE_VERTICAL", 0.3, 5)

            End With
            __Table.addTBody(tb)
        End Sub

    End Class

End Namespace
