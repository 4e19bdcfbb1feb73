' Builds the building geometry block: a shaded title header above a three-column table of
' parameter, unit and value. Each init clears the block's paragraphs and replaces the table.
' Labels and units are fixed text on a grey background, while the four values come unchanged from
' D.Value(1, 1) to D.Value(4, 1).
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties
Imports PdfGenerator.Dataa
Imports PdfGenerator.Contents

Namespace PdfGenerator.Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013
    Public Class GeometrickeCharakteristikyBudovy
        Inherits Block

        Public Overrides Sub init(ByVal D As Data)
            Paragraphs.Clear()

            addTable(D)
        End Sub

        Private Sub addTable(ByVal D As Data)
            __Table = New Contents.Tables.Table

            Dim H As New THeader

            ' The width is written as the sum of the body columns, 300 + 72 + 109 = 481, so header
            ' and body line up. Any change to a body column needs the same change here.
            H.addTColumn(300 + 72 + 109)

            H.addTRow(New TextSize(12), New AlignHorizontal("center"), New ColorBack("#F0F0F0"))
            H.addTCell(New Paragraph("<b>Geometrické charakteristiky budovy</b>"), _
                       New TextPadding(3, 3, 3, 3))

            H.addTGrid("TYPE_OUTER", 1.3)

            Table.addTHeader(H)


            Dim B As New TBody

            B.addTColumn(300)
            B.addTColumn(72)
            B.addTColumn(109)


            B.addTRow(New TextSize(11), New AlignHorizontal("center"))

            B.addTCell(New Paragraph("Parametr", New AlignHorizontal("left")), _
                       New ColorBack("#F0F0F0"))
            B.addTCell(New Paragraph("jednotky"), _
                       New ColorBack("#F0F0F0"))
            ' The value column heading is left unshaded, like the value cells under it.
            B.addTCell(New Paragraph("hodnota"))


            B.addTRow(New TextSize(11), New AlignHorizontal("center"))

            ' Each <br> breaks the explanation onto a new line inside the 300-point column.
            B.addTCell(New Paragraph("Objem budovy V<br>" & _
                                     "(objem částí budovy s upravovaným vnitřním prostředím<br>" & _
                                     "vymezený vnějšími  povrchy konstrukcí obálky budovy)", New AlignHorizontal("left")), _
                       New ColorBack("#F0F0F0"))

            B.addTCell(New Paragraph("[m<sup>3</sup>]"), _
                       New ColorBack("#F0F0F0"))

            B.addTCell(New Paragraph(D.Value(1, 1)))


            B.addTRow(New TextSize(11), New AlignHorizontal("center"))

            B.addTCell(New Paragraph("Celková plocha obálky budovy A<br>" & _
                                     "(součet vnějších ploch konstrukcí ohraničujících objem<br>" & _
                                     "budovy V)", New AlignHorizontal("left")), _
                       New ColorBack("#F0F0F0"))

            B.addTCell(New Paragraph("[m<sup>2</sup>]"), _
                       New ColorBack("#F0F0F0"))

            B.addTCell(New Paragraph(D.Value(2, 1)))


            B.addTRow(New TextSize(11), New AlignHorizontal("center"))

            B.addTCell(New Paragraph("Objemový faktor tvaru budovy A/V", New AlignHorizontal("left")), _
                       New ColorBack("#F0F0F0"))

            B.addTCell(New Paragraph("[m<sup>2</sup>/m<sup>3</sup>]"), _
                       New ColorBack("#F0F0F0"))

            ' The A/V shape factor is shown as given in D.Value(3, 1). It is not derived here from
            ' the volume in row 1 and the area in row 2.
            B.addTCell(New Paragraph(D.Value(3, 1)))


            B.addTRow(New TextSize(11), New AlignHorizontal("center"))

            B.addTCell(New Paragraph("Celková energeticky vztažná plocha budovy A<sub>c</sub>", New AlignHorizontal("left")), _
                       New ColorBack("#F0F0F0"))

            B.addTCell(New Paragraph("[m<sup>2</sup>]"), _
                       New ColorBack("#F0F0F0"))

            B.addTCell(New Paragraph(D.Value(4, 1)))


            ' Thin inner lines separate all cells, then a heavy 1.3 outer frame follows, since
            ' this single body ends the table.
            B.addTGrid("TYPE_INNER", 0.3)
            B.addTGrid("TYPE_OUTER", 1.3)

            Table.addTBody(B)

        End Sub
    End Class
End Namespace
