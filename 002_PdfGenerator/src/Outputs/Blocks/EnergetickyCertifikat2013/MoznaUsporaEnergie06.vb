Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013

    Public Class MoznaUsporaEnergie06
        Inherits Block

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Clearing __Paragraphs and rebuilding __Table from scratch means a second init call
        ''' leaves no text or rows from an earlier call.
        ''' </summary>
        Public Overrides Sub init(ByVal D As Dataa.Data)
            __Paragraphs.Clear()
            addTable(D)
        End Sub

        Private Sub addTable(ByVal D As Dataa.Data)
            __Table = New Contents.Tables.Table()

            Dim tb = New Contents.Tables.TBody()
            With tb
                ' Widths 140 + 186 + 155 add up to 481, the same total as the six columns of the
                ' second body, so both bodies line up.
                .addTColumn(140)
                .addTColumn(186)
                .addTColumn(155)

                .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
                .addTCell(New Contents.Paragraph("Meno a priezvisko zhotoviteľa:"))
                .addTCell(New Contents.TextBox(D.Value(1, 1), 10))
                .addTCell(New Contents.Paragraph("Podpis:"))

                .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
                .addTCell(New Contents.Paragraph("Meno a priezvisko oprávnenej osoby:"))
                .addTCell(New Contents.TextBox(D.Value(2, 1), 10))
                .addTCell(New Contents.Paragraph("Podpis:"))

                .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
                .addTCell(New Contents.Paragraph("Obchodné meno a sídlo:"))
                ' Only two cells are added for three columns; MergeColumns(2) lets the text box
                ' span columns two and three (186 + 155 = 341).
                .addTCell(New Contents.TextBox(D.Value(3, 1), 10), New Properties.MergeColumns(2))

                .addTGrid("TYPE_HORIZONTAL", 0.3, 0)
                .addTGrid("TYPE_VERTICAL", 0.3, 0)
                .addTGrid("TYPE_VERTICAL", 0.3, 3)
            End With
            __Table.addTBody(tb)

            tb = New Contents.Tables.TBody()
            With tb
                .addTColumn(72)
                .addTColumn(73)
                .addTColumn(39)
                .addTColumn(142)
                .addTColumn(41)
                .addTColumn(114)

                .addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("left"), "NARROW")
                .addTCell(New Contents.Paragraph("Identifikačné číslo:"))
                .addTCell(New Contents.TextBox(D.Value(4, 1), 10))
                .addTCell(New Contents.Paragraph("Register:"))
                .addTCell(New Contents.TextBox(D.Value(4, 2), 10))
                .addTCell(New Contents.Paragraph("č. zápisu:"))
                .addTCell(New Contents.TextBox(D.Value(4, 3), 10))

                .addTGrid("TYPE_HORIZONTAL", 0.3, 1)
                .addTGrid("TYPE_VERTICAL", 0.3, 0)
                .addTGrid("TYPE_VERTICAL", 0.3, 6)
            End With
            __Table.addTBody(tb)

        End Sub

    End Class

End Namespace
