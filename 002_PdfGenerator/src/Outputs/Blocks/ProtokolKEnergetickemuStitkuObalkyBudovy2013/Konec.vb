' Builds the energy label sheet as one table, made of a header and eight bodies stacked top to
' bottom, each declaring its own columns, row heights and grid. Every part spans 485 units:
' 335+75+75, 485, 70+69·5+70, 230+255 and 120+365. This keeps their outer edges aligned, so any
' width change must keep that total. Data comes from D: the floor area from row 3, the current and
' recommended U_em from row 5, and U_em,N from row 6, with column 1 as current and column 2 as
' recommended. Row 7 supplies six U_em values, columns 1 to 6, under the fixed CI steps.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties
Imports PdfGenerator.Dataa

Namespace PdfGenerator.Outputs.Blocks.ProtokolKEnergetickemuStitkuObalkyBudovy2013
    Public Class Konec
        Inherits Block

        Public Sub New()
            MyBase.New()

        End Sub

        Public Overrides Sub init(ByVal D As Data)
            ' Paragraphs are cleared but none are added, so this block renders only its table.
            __Paragraphs.Clear()
            addTable(D)
        End Sub

        Private Sub addTable(ByVal D As Data)
            __Table = New Table()
            'Nazev prvku
            Dim THead As New THeader()
            THead.addTColumn(485)
            ' Besides size and alignment, rows here pass an explicit height (37.97) and the mode
            ' "STANDARD". These fixed heights set the vertical layout of the sheet.
            THead.addTRow(New TextSize(20), New AlignHorizontal("center"), 37.97, "STANDARD")
            THead.addTCell(New Paragraph("<b>ENERGETICKÝ ŠTÍTEK OBÁLKY BUDOVY</b>"))
            THead.addTGrid("TYPE_OUTER", 1.3)
            __Table.addTHeader(THead)
            'Celkova plocha
            Dim TBody As New TBody()
            TBody.addTColumn(335)
            TBody.addTColumn(75)
            TBody.addTColumn(75)
            TBody.addTRow(New TextSize(11), New AlignHorizontal("center"), 42.47, "STANDARD")
            ' The first cell is empty. MergeColumns(2) makes the heading span both 75-wide
            ' columns, so this row has two cells for three columns.
            TBody.addTCell(New Paragraph(""))
            TBody.addTCell(New Paragraph("<b>Hodnocení obálky<br>budovy</b>"), New MergeColumns(2))
            TBody.addTRow(New TextSize(11), New AlignHorizontal("center"), 21.48, "STANDARD")
            ' Only row 3 of D is read for the area. Rows 1, 2 and 4 are not used by this block.
            TBody.addTCell(New Paragraph("<b>Celková podlahová plocha <i>A</i><sub>c</sub> = " + D.Value(3, 1) + " m<sup>2</sup></b>", New AlignHorizontal("left")))
            ' These two headings give meaning to the last two columns of the U_em and U_em,N
            ' bodies below: D column 1 goes under "stávájící" and D column 2 goes under
            ' "doporučení".
            TBody.addTCell(New Paragraph("<b>stávájící</b>"))
            TBody.addTCell(New Paragraph("<b>doporučení</b>"))
            TBody.addTGrid("TYPE_INNER", 0.3)
            TBody.addTGrid("TYPE_OUTER", 1.3)
            __Table.addTBody(TBody)
            'Prazdny radek
            TBody = New TBody()
            TBody.addTColumn(335)
            TBody.addTColumn(75)
            TBody.addTColumn(75)
            ' A 356.5-high row of three empty cells reserves a blank area, and its inner grid
            ' draws the two column dividers through it.
            TBody.addTRow(New TextSize(11), New AlignHorizontal("center"), 356.5, "STANDARD")
            TBody.addTCell(New Paragraph("", New AlignHorizontal("left")))
            TBody.addTCell(New Paragraph("", New AlignHorizontal("left")))
            TBody.addTCell(New Paragraph("", New AlignHorizontal("left")))
            TBody.addTGrid("TYPE_INNER", 0.3)
            TBody.addTGrid("TYPE_OUTER", 1.3)
            __Table.addTBody(TBody)
            'Klasifikace
            TBody = New TBody()
            TBody.addTColumn(485)
            TBody.addTRow(New TextSize(10), New AlignHorizontal("left"), 25.98, "STANDARD")
            TBody.addTCell(New Paragraph("<b>KLASIFIKACE</b>"))
            TBody.addTGrid("TYPE_OUTER", 1.3)
            __Table.addTBody(TBody)
            'Uem
            TBody = New TBody()
            TBody.addTColumn(335)
            TBody.addTColumn(75)
            TBody.addTColumn(75)

            TBody.addTRow(New TextSize(11), New AlignHorizontal("center"), 33.47, "STANDARD")
            ' The long run of &nbsp; pushes the formula U_em = H_T / A toward the right end of the
            ' second line. Changing the text size or the 335 width will shift where it lands.
            TBody.addTCell(New Paragraph("Průměrný součinitel prostupu tepla obálky budovy<br><i>U</i><sub>em</sub> ve W/(m<sup>2</sup>·K) &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;<i>U</i><sub>em</sub> = <i>H</i><sub>T</sub> / <i>A</i>", New AlignHorizontal("left")))
            ' D.Value(5, 1) is the current U_em and D.Value(5, 2) the recommended one, matching
            ' the column headings above.
            TBody.addTCell(New Paragraph(D.Value(5, 1)))
            TBody.addTCell(New Paragraph(D.Value(5, 2)))
            TBody.addTGrid("TYPE_INNER", 0.3)
            TBody.addTGrid("TYPE_OUTER", 1.3)
            __Table.addTBody(TBody)
            'Uem,N
            TBody = New TBody()
            TBody.addTColumn(335)
            TBody.addTColumn(75)
            TBody.addTColumn(75)
            TBody.addTRow(New TextSize(11), New AlignHorizontal("center"), 33.47, "STANDARD")
            TBody.addTCell(New Paragraph("Požadovaná hodnota průměrného součinitele prostupu tepla obálky<br>budovy podle ČSN 73 0540-2 &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;<i>U</i><sub>em,N</sub> ve W/(m<sup>2</sup>·K)", New AlignHorizontal("left")))
            ' The same column pairing as the U_em body, using row 6 of D for U_em,N.
            TBody.addTCell(New Paragraph(D.Value(6, 1)))
            TBody.addTCell(New Paragraph(D.Value(6, 2)))
            TBody.addTGrid("TYPE_INNER", 0.3)
            TBody.addTGrid("TYPE_OUTER", 1.3)
            __Table.addTBody(TBody)
            TBody = New TBody()
            ' There are seven columns: one label column and six CI columns. 70 + 5·69 + 70 = 485.
            TBody.addTColumn(70)
            TBody.addTColumn(69)
            TBody.addTColumn(69)
            TBody.addTColumn(69)
            TBody.addTColumn(69)
            TBody.addTColumn(69)
            TBody.addTColumn(70)
            TBody.addTRow(New TextSize(11), New AlignHorizontal("left"), 19.24, "STANDARD")
            ' MergeColumns(7) stretches the caption across all seven columns, so this row has a
            ' single cell.
            TBody.addTCell(New Paragraph("Klasifikační ukazatele <i>CI</i> a jim odpovídající hodnoty " + _
                                         "<i>U</i><sub>em</sub>"), New MergeColumns(7))
            TBody.addTRow(New TextSize(11), New AlignHorizontal("center"), 21.48, "STANDARD")
            TBody.addTCell(New Paragraph("<i>CI</i>"))
            ' The CI steps are fixed text. The row below places D.Value(7, k) under the kth step,
            ' so D.Value(7, 3) appears under 1,00.
            TBody.addTCell(New Paragraph("0,50"))
            TBody.addTCell(New Paragraph("0,75"))
            TBody.addTCell(New Paragraph("1,00"))
            TBody.addTCell(New Paragraph("1,50"))
            TBody.addTCell(New Paragraph("2,00"))
            TBody.addTCell(New Paragraph("2,50"))
            TBody.addTRow(New TextSize(11), New AlignHorizontal("center"), 26.73, "STANDARD")
            TBody.addTCell(New Paragraph("<i>U</i><sub>em</sub>"))
            TBody.addTCell(New Paragraph(D.Value(7, 1)))
            TBody.addTCell(New Paragraph(D.Value(7, 2)))
            TBody.addTCell(New Paragraph(D.Value(7, 3)))
            TBody.addTCell(New Paragraph(D.Value(7, 4)))
            TBody.addTCell(New Paragraph(D.Value(7, 5)))
            TBody.addTCell(New Paragraph(D.Value(7, 6)))
            TBody.addTGrid("TYPE_INNER", 0.3)
            TBody.addTGrid("TYPE_OUTER", 1.3)
            __Table.addTBody(TBody)
            'Platnost do, datum vystaveni
            TBody = New TBody()
            TBody.addTColumn(230)
            TBody.addTColumn(255)
            ' This body has labels only. No values from D are placed here.
            TBody.addTRow(New TextSize(11), New AlignHorizontal("left"), 30.48, "STANDARD")
            TBody.addTCell(New Paragraph("Platnost štítku do:"))
            TBody.addTCell(New Paragraph("Datum vystavení štítku:"))
            TBody.addTGrid("TYPE_INNER", 0.3)
            ' A heavy top boundary 0 and a thin bottom boundary 1, together with heavy outer
            ' verticals 0 and 2, join with the next body's thin top and heavy bottom. The two
            ' bodies form one frame with a thin line between them.
            TBody.addTGrid("TYPE_HORIZONTAL", 1.3, 0)
            TBody.addTGrid("TYPE_HORIZONTAL", 0.3, 1)
            TBody.addTGrid("TYPE_VERTICAL", 1.3, 0)
            TBody.addTGrid("TYPE_VERTICAL", 1.3, 2)
            __Table.addTBody(TBody)
            'Stitek vypracoval
            TBody = New TBody()
            TBody.addTColumn(120)
            TBody.addTColumn(365)
            ' Top vertical alignment keeps the label at the top of the 52.21-high row, leaving the
            ' rest of the row and the empty second cell blank.
            TBody.addTRow(New TextSize(11), New AlignHorizontal("left"), New AlignVertical("top"), 52.21, "STANDARD")
            TBody.addTCell(New Paragraph("Štítek vypracoval(a):"))
            TBody.addTCell(New Paragraph(""))
            TBody.addTGrid("TYPE_INNER", 0.3)
            TBody.addTGrid("TYPE_HORIZONTAL", 0.3, 0)
            TBody.addTGrid("TYPE_HORIZONTAL", 1.3, 1)
            TBody.addTGrid("TYPE_VERTICAL", 1.3, 0)
            TBody.addTGrid("TYPE_VERTICAL", 1.3, 2)
            __Table.addTBody(TBody)

        End Sub

    End Class
End Namespace
