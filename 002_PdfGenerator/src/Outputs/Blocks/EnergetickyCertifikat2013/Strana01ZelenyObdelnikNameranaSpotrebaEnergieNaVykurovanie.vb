' Builds the measured heating energy panel. init clears the inherited paragraphs, adds one
' coloured heading paragraph, then replaces the inherited table with a single body of two grey
' rows. The first row pairs a label with three values from D row 1 and a fixed average heading.
' The second row pairs a label with four values from D row 2, so its fourth value sits under that
' heading.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
Public Class Strana01ZelenyObdelnikNameranaSpotrebaEnergieNaVykurovanie
    Inherits Block

    Public Overrides Sub init(ByVal D As Dataa.Data)

        Me.__Paragraphs.Clear()

        Me.addParagraphs(D)
        Me.addTable(D)

    End Sub

    Private Sub addParagraphs(ByVal D As Dataa.Data)

        Me.__Paragraphs.Add(
            New Paragraph("<b>Nameraná spotreba energie na vykurovanie " +
                          "v kWh/(m<sup>2</sup>.a)</b>",
                          New TextSize(8), New AlignHorizontal("left"),
                          New ColorFore("#0573B8")))

    End Sub

    Private Sub addTable(ByVal D As Dataa.Data)

        Me.__Table = New Table

        Dim _TBody As New TBody

        ' One label column of 235 plus four value columns of 53 gives 235 + 4 × 53 = 447, matching
        ' the other panels. Each row below adds exactly five cells, one per column.
        _TBody.addTColumn(235)
        _TBody.addTColumn(53)
        _TBody.addTColumn(53)
        _TBody.addTColumn(53)
        _TBody.addTColumn(53)

        _TBody.addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#B6BABC"), "NARROW")
        _TBody.addTCell(New Paragraph("<b>Rok</b>", New AlignHorizontal("left")))
        ' Row 1 of D fills the three year cells from columns 1 to 3. Every value cell in this
        ' block passes the same 10 to its TextBox.
        _TBody.addTCell(New TextBox(D.Value(1, 1), 10))
        _TBody.addTCell(New TextBox(D.Value(1, 2), 10))
        _TBody.addTCell(New TextBox(D.Value(1, 3), 10))
        _TBody.addTCell(New Paragraph("<b>Priemer</b>"))

        _TBody.addTRow(New TextSize(8), New AlignHorizontal("center"), New ColorBack("#B6BABC"), "NARROW")
        _TBody.addTCell(New Paragraph("<b>Spotreba energie na vykurovanie " +
                                      "v kWh/(m<sup>2</sup>.a)</b>",
                                      New AlignHorizontal("left")))
        _TBody.addTCell(New TextBox(D.Value(2, 1), 10))
        _TBody.addTCell(New TextBox(D.Value(2, 2), 10))
        _TBody.addTCell(New TextBox(D.Value(2, 3), 10))
        ' Only row 2 reads a fourth column, and D.Value(2, 4) lands under the fixed average header
        ' cell.
        _TBody.addTCell(New TextBox(D.Value(2, 4), 10))

        ' Inner grid lines of 0.3 in white separate the cells against the grey fill.
        _TBody.addTGrid("TYPE_INNER", 0.3, New ColorGrid("#FFFFFF"))

        Me.__Table.addTBody(_TBody)

    End Sub

End Class
End Namespace
