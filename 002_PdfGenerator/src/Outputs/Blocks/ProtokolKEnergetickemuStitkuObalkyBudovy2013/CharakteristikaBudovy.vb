' Builds the "Charakteristika budovy" block: a bold heading paragraph and a two-column table whose
' right-hand cells are filled from D.Value(1, 1) through D.Value(6, 1). init clears the paragraph
' list before addParagraphs runs, and addTable assigns a new Table, so calling init again rebuilds
' the block instead of stacking content. The table is two bodies with the same column widths. The
' first holds volume, area, shape factor and the grey building-type row. The second holds the two
' design temperatures, and each body draws its own grid.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Dataa
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.ProtokolKEnergetickemuStitkuObalkyBudovy2013
    Public Class CharakteristikaBudovy
        Inherits Block

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub init(ByVal D As Data)
            ' Without this clear, a second init would repeat the heading. __Table needs no
            ' clearing because addTable replaces it.
            __Paragraphs.Clear()
            addParagraphs(D)
            addTable(D)
        End Sub

        Private Sub addParagraphs(ByVal D As Data)
            __Paragraphs.Add(New Paragraph("<b>Charakteristika budovy</b>", New TextSize(10), New AlignHorizontal("left")))

        End Sub

        Private Sub addTable(ByVal D As Data)
            __Table = New Table()
            Dim TBody As New TBody()
            ' The widths 341 + 129 = 470 are repeated at the start of the second body so both
            ' bodies line up, so change both places together.
            TBody.addTColumn(341)
            TBody.addTColumn(129)
            'Objem budovy
            TBody.addTRow(New TextSize(9), New AlignHorizontal("center"))
            TBody.addTCell(New Paragraph("Objem budovy <b><i>V</i></b> - vnější objem vytápěné zóny " _
                                         + "budovy, nezahrnuje lodžie, římsy, atiky a základy", _
                                         New alignHorizontal("left")))
            ' D.Value(1, 1) is followed by a space and the unit in superscript markup, giving for
            ' example "<value> m<sup>3</sup>".
            TBody.addTCell(New Paragraph(D.Value(1, 1) + " m<sup>3</sup>"))
            'Celkova plocha
            TBody.addTRow(New TextSize(9), New AlignHorizontal("center"))
            TBody.addTCell(New Paragraph("Celková plocha <b><i>A</i></b> - součet vnějších ploch " _
                                         + "ochlazovaných kontrukcí ohraničujících objem budovy", _
                                         New alignHorizontal("left")))
            TBody.addTCell(New Paragraph(D.Value(2, 1) + " m<sup>2</sup>"))
            'Objemovy faktor
            TBody.addTRow(New TextSize(9), New AlignHorizontal("center"))
            TBody.addTCell(New Paragraph("Objemový faktor tvaru budovy <b><i>A / V</i></b>", _
                                         New alignHorizontal("left")))
            TBody.addTCell(New Paragraph(D.Value(3, 1) + " m<sup>2</sup>/m<sup>3</sup>"))
            ''Typ budovy
            TBody.addTRow(New TextSize(8), New AlignHorizontal("center"))
            TBody.addTCell(New Paragraph("Typ budovy", New alignHorizontal("left"), _
                                         New ColorFore("#808080")))
            ' This paragraph sets only the grey colour. It takes its size 8 and centre alignment
            ' from the row, matching the grey label beside it.
            TBody.addTCell(New Paragraph(D.Value(4, 1), New ColorFore("#808080")))
            ' Boundary 3 of this four-row body lies above the type row, so a 0.3 rule separates it
            ' from the rows above. Vertical boundary 1 is the divider between the two columns.
            TBody.addTGrid("TYPE_HORIZONTAL", 0.3, 3)
            TBody.addTGrid("TYPE_VERTICAL", 1.3, 1)
            TBody.addTGrid("TYPE_OUTER", 1.3)
            __Table.addTBody(TBody)


            ' The first body is already added to __Table, so reusing the variable does not drop
            ' it. This body draws no horizontal grid, so the two temperature rows have no line
            ' between them.
            TBody = New TBody()
            TBody.addTColumn(341)
            TBody.addTColumn(129)
            'Prevazujici vnitrni teplota
            TBody.addTRow(New TextSize(9), New AlignHorizontal("center"))
            TBody.addTCell(New Paragraph("Převažující vnitřní teplota v otopném období <b><i>ϴ</i></b><sub>im</sub>", _
                                         New AlignHorizontal("left")))
            TBody.addTCell(New Paragraph(D.Value(5, 1) + " °C"))
            'Venk navrhova teplota
            TBody.addTRow(New TextSize(9), New AlignHorizontal("center"))
            TBody.addTCell(New Paragraph("Venkovní návrhová teplota v zimním období <b><i>ϴ</i></b><sub>e</sub>", _
                                         New AlignHorizontal("left")))
            TBody.addTCell(New Paragraph(D.Value(6, 1) + " °C"))
            TBody.addTGrid("TYPE_VERTICAL", 1.3, 1)
            TBody.addTGrid("TYPE_OUTER", 1.3)
            __Table.addTBody(TBody)
        End Sub
    End Class
End Namespace
