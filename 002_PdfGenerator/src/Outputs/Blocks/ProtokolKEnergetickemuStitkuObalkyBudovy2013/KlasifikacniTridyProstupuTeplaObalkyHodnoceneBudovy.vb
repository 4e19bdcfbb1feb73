' Builds the block that lists the class boundaries for heat transmission through the building
' envelope. It adds a heading, a "Klasifikace:" line filled from D.Value(7, 1), and a four-column
' table. The table header labels the columns, and the single body has six rows, one per boundary
' from A - B to F - G. Each row pairs a fixed multiple of U_em,N and its unit with a bold value
' read from D rows 1 to 6 in order. init clears paragraphs before adding them and addTable
' replaces __Table, so repeated calls rebuild the block rather than append to it.
Imports PdfGenerator.Dataa
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties


Namespace PdfGenerator.Outputs.Blocks.ProtokolKEnergetickemuStitkuObalkyBudovy2013
    Public Class KlasifikacniTridyProstupuTeplaObalkyHodnoceneBudovy
        Inherits Block

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub init(ByVal D As Data)
            __Paragraphs.Clear()
            addParagraphs(D)
            addTable(D)
        End Sub

        Private Sub addParagraphs(ByVal D As Data)
            __Paragraphs.Add(New Paragraph("<b>Klasifikační třídy prostupu tepla obálky hodnocené " _
                                           + "budovy</b>", New TextSize(10), New AlignHorizontal("left")))
            ' Row 7 of D supplies only this classification text, while rows 1 to 6 feed the table
            ' below. The value is appended directly after "Klasifikace: ".
            __Paragraphs.Add(New Paragraph("Klasifikace: " + D.Value(7, 1), New TextSize(10), _
                                           New AlignHorizontal("left")))
        End Sub

        Private Sub addTable(ByVal D As Data)

            __Table = New Table()

            'Nazev tabulky
            Dim THead As New THeader()
            ' The widths 200 + 99 + 64 + 107 total 470, the same width as the
            ' CharakteristikaBudovy table, and the body repeats these four widths.
            THead.addTColumn(200)
            THead.addTColumn(99)
            THead.addTColumn(64)
            THead.addTColumn(107)
            THead.addTRow(New TextSize(9), New AlignHorizontal("center"))
            THead.addTCell(New Paragraph("Hranice klasifikačních tříd"))
            THead.addTCell(New Paragraph("Veličina"))
            THead.addTCell(New Paragraph("Jednotka"))
            THead.addTCell(New Paragraph("Hodnota"))
            THead.addTGrid("TYPE_INNER", 0.3)
            THead.addTGrid("TYPE_OUTER", 1.3)
            __Table.addTHeader(THead)


            Dim TBody As New TBody()
            ' These must match the header widths one for one so each value sits under its heading.
            ' Every addTRow below is followed by exactly four addTCell calls in column order.
            TBody.addTColumn(200)
            TBody.addTColumn(99)
            TBody.addTColumn(64)
            TBody.addTColumn(107)
            'A radek
            TBody.addTRow(New TextSize(8), New AlignHorizontal("center"))
            TBody.addTCell(New Paragraph("A - B"))
            ' The multipliers 0,5, 0,75, 1, 1,5, 2,0 and 2,5 are fixed text and are not computed.
            ' The value in column four comes straight from D and is not checked against them. For
            ' example, the A - B row shows D.Value(1, 1) beside 0,5·U_em,N.
            TBody.addTCell(New Paragraph("0,5·<i>U</i><sub>em,N</sub>"))
            TBody.addTCell(New Paragraph("W/(m<sup>2</sup>.K)"))
            ' The nth boundary row reads row n of D, column 1, wrapped in bold markup.
            TBody.addTCell(New Paragraph("<b>" + D.Value(1, 1) + "</b>"))
            'B radek
            TBody.addTRow(New TextSize(8), New AlignHorizontal("center"))
            TBody.addTCell(New Paragraph("B - C"))
            TBody.addTCell(New Paragraph("0,75·<i>U</i><sub>em,N</sub>"))
            TBody.addTCell(New Paragraph("W/(m<sup>2</sup>.K)"))
            TBody.addTCell(New Paragraph("<b>" + D.Value(2, 1) + "</b>"))
            'C radek
            TBody.addTRow(New TextSize(8), New AlignHorizontal("center"))
            TBody.addTCell(New Paragraph("C - D"))
            TBody.addTCell(New Paragraph("<i>U</i><sub>em,N</sub>"))
            TBody.addTCell(New Paragraph("W/(m<sup>2</sup>.K)"))
            TBody.addTCell(New Paragraph("<b>" + D.Value(3, 1) + "</b>"))
            'D radek
            TBody.addTRow(New TextSize(8), New AlignHorizontal("center"))
            TBody.addTCell(New Paragraph("D - E"))
            TBody.addTCell(New Paragraph("1,5·<i>U</i><sub>em,N</sub>"))
            TBody.addTCell(New Paragraph("W/(m<sup>2</sup>.K)"))
            TBody.addTCell(New Paragraph("<b>" + D.Value(4, 1) + "</b>"))
            'E radek
            TBody.addTRow(New TextSize(8), New AlignHorizontal("center"))
            TBody.addTCell(New Paragraph("E - F"))
            TBody.addTCell(New Paragraph("2,0·<i>U</i><sub>em,N</sub>"))
            TBody.addTCell(New Paragraph("W/(m<sup>2</sup>.K)"))
            TBody.addTCell(New Paragraph("<b>" + D.Value(5, 1) + "</b>"))
            'F radek
            TBody.addTRow(New TextSize(8), New AlignHorizontal("center"))
            TBody.addTCell(New Paragraph("F - G"))
            TBody.addTCell(New Paragraph("2,5·<i>U</i><sub>em,N</sub>"))
            TBody.addTCell(New Paragraph("W/(m<sup>2</sup>.K)"))
            TBody.addTCell(New Paragraph("<b>" + D.Value(6, 1) + "</b>"))
            ' TYPE_INNER draws every internal line at 0.3 and TYPE_OUTER draws the frame at 1.3,
            ' the same weights used by the header.
            TBody.addTGrid("TYPE_INNER", 0.3)
            TBody.addTGrid("TYPE_OUTER", 1.3)
            __Table.addTBody(TBody)


        End Sub

    End Class
End Namespace
