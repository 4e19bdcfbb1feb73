Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Properties


Namespace PdfGenerator.Outputs.Blocks.ProtokolKEnergetickemuStitkuObalkyBudovy2013

#Region "A. Stavebně technické hodnocení"
    ''' <summary>
    ''' Builds the heading and the compliance sentence, then three bordered bodies: H_T and U_em,
    ''' the source of the requirement, and the U_em,N values.
    ''' </summary>
    Public Class StanoveniProstupuTeplaObalkyBudovy : Inherits Block
        ''' <summary>
        ''' Construction leaves the block empty. Paragraphs and table are filled only by init, so
        ''' init must run before the block has content.
        ''' </summary>
        Sub New()
        End Sub
        ''' <summary>
        ''' Reads only column 1 of D, rows 1 through 7. Row 7 feeds the compliance sentence, and
        ''' rows 1 to 6 feed the table cells.
        ''' </summary>
        Public Overrides Sub init(ByVal D As Dataa.Data)
            ' init may be called again. Clearing avoids duplicate paragraphs, and addTable
            ' replaces __Table rather than appending to it.
            __Paragraphs.Clear()
            addParagraphs(D)
            addTable(D)
        End Sub
        ''' <summary>
        ''' Paragraphs are added in display order: the bold heading first, then the compliance
        ''' sentence.
        ''' </summary>
        Private Sub addParagraphs(ByVal D As Dataa.Data)

            __Paragraphs.Add(New Contents.Paragraph( _
                             "<b>Stanovení prostupu tepla obálky budovy</b>", _
                             New Properties.TextSize(10), New Properties.AlignHorizontal("left")))

            ' The sentence is complete only with the text from row 7, which is placed just before
            ' "splněn".
            __Paragraphs.Add(New Contents.Paragraph( _
                             "Požadavek na stavebně energetickou vlastnost budovy " + D.Value(7, 1) + " splněn.", _
                             New Properties.TextSize(10), New Properties.AlignHorizontal("left")))

        End Sub
        ''' <summary>
        ''' Builds three bodies in the order they stack: H_T and U_em, then the grey source line,
        ''' then the three requirement values. Rows 1 to 6 of D fill the value cells, and rows 2 and
        ''' 6 are emphasised with bold.
        ''' </summary>
        Private Sub addTable(ByVal D As Dataa.Data)
            ' A fresh Table is assigned on every call. Earlier bodies are therefore dropped rather
            ' than accumulated when init runs again.
            __Table = New Table
            Dim T As Contents.Tables.TBody = New Contents.Tables.TBody
            ' Columns 299+64+107 make 470, the same width as the 157+313 body below. Keeping the
            ' sums equal lets the three bodies stack as one framed block.
            T.addTColumn(299)
            T.addTColumn(64)
            T.addTColumn(107)
            ' The row default is centred size 9. Each label cell overrides it with left alignment,
            ' so only the unit and value columns stay centred.
            T.addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))
            T.addTCell(New Contents.Paragraph("Měrná ztráta prostupem tepla <b><i>H</i></b><sub>T</sub>", New Properties.AlignHorizontal("left")))
            T.addTCell(New Contents.Paragraph("W/K"))
            ' The value from D is inserted as given, with no number formatting, so any rounding
            ' must already be in the data.
            T.addTCell(New Contents.Paragraph(D.Value(1, 1)))
            T.addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))
            T.addTCell(New Contents.Paragraph("<b>Průměrný součinitel prostupu tepla <i>U</i><sub>em</sub> = <i>H</i><sub>T</sub> / <i>A</i></b>", New Properties.AlignHorizontal("left")))
            T.addTCell(New Contents.Paragraph("<b>W/(m<sup>2</sup>·K)</b>"))
            ' The value is wrapped in bold tags together with a trailing space inside them. The
            ' same pattern is used for the U_em,N value in the third body.
            T.addTCell(New Contents.Paragraph("<b>" + D.Value(2, 1) + " </b>"))
            ' Horizontal indices count row borders. In this two-row body, 0 is the top edge
            ' (thick, opening the block) and 2 is the bottom edge. Adding a row means shifting
            ' these indices.
            T.addTGrid("TYPE_INNER", 0.3)
            T.addTGrid("TYPE_HORIZONTAL", 1.3, 0)
            T.addTGrid("TYPE_HORIZONTAL", 0.3, 2)
            T.addTGrid("TYPE_VERTICAL", 1.3, 0)
            T.addTGrid("TYPE_VERTICAL", 1.3, 3)

            ' addTBody order is stacking order. This body must be added first because it carries
            ' the thick top edge of the framed block.
            __Table.addTBody(T)

            ' T is reused for the next body. The previous body object is already held by __Table.
            T = New Contents.Tables.TBody
            T.addTColumn(157)
            T.addTColumn(313)
            ' The row default is right-aligned, so the source text in the second cell sits at the
            ' right edge. The label cell overrides this to the left, and both cells are grey.
            T.addTRow(New Properties.TextSize(8), New Properties.AlignHorizontal("right"))
            T.addTCell(New Contents.Paragraph("Požadavek ČSN 730540-2 byl stanoven:", New Properties.AlignHorizontal("left"), New Properties.ColorFore("#808080")))
            T.addTCell(New Contents.Paragraph(D.Value(3, 1), New Properties.ColorFore("#808080")))
            ' In this single-row body, 0 and 1 are its top and bottom edges. Vertical 0 and 2
            ' frame its two columns.
            T.addTGrid("TYPE_HORIZONTAL", 0.3, 0)
            T.addTGrid("TYPE_HORIZONTAL", 0.3, 1)
            ' Thick verticals at 0 and 2 continue the 1.3 side frame of the first body. The three
            ' bodies thus share one outer border.
            T.addTGrid("TYPE_VERTICAL", 1.3, 0)
            T.addTGrid("TYPE_VERTICAL", 1.3, 2)

            __Table.addTBody(T)

            T = New Contents.Tables.TBody
            ' Same 299/64/107 split as the first body, so the label, unit and value columns line
            ' up across the block.
            T.addTColumn(299)
            T.addTColumn(64)
            T.addTColumn(107)
            T.addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))
            T.addTCell(New Contents.Paragraph("Výchozí požadavek na průměrný součinitel prostupu tepla podle čl. 5.3.4 v ČSN 730540-2 pro rozmezí <b><i>ϴ</i></b><sub>im</sub> od 18 do 22 °C <b><i>U</i></b><sub>em,N,20</sub>", New Properties.AlignHorizontal("left")))
            T.addTCell(New Contents.Paragraph("W/(m<sup>2</sup>·K)"))
            T.addTCell(New Contents.Paragraph(D.Value(4, 1)))
            T.addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))
            T.addTCell(New Contents.Paragraph("Doporučený součinitel prostupu tepla <b><i>U</i></b><sub>em,rec</sub>", New Properties.AlignHorizontal("left")))
            T.addTCell(New Contents.Paragraph("W/(m<sup>2</sup>·K)"))
            T.addTCell(New Contents.Paragraph(D.Value(5, 1)))
            T.addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))
            T.addTCell(New Contents.Paragraph("<b>Požadovaný součinitel prostupu tepla <i>U</i><sub>em,N</sub></b>", New Properties.AlignHorizontal("left")))
            T.addTCell(New Contents.Paragraph("<b>W/(m<sup>2</sup>·K)</b>"))
            T.addTCell(New Contents.Paragraph("<b>" + D.Value(6, 1) + " </b>"))
            T.addTGrid("TYPE_INNER", 0.3)
            ' The top edge is thin (0.3) because it meets the thin bottom of the grey body above.
            ' Only the first and last edges of the block are drawn thick.
            T.addTGrid("TYPE_HORIZONTAL", 0.3, 0)
            ' Index 3 is the bottom of this three-row body. The thick line closes the block opened
            ' by the first body.
            T.addTGrid("TYPE_HORIZONTAL", 1.3, 3)
            T.addTGrid("TYPE_VERTICAL", 1.3, 0)
            T.addTGrid("TYPE_VERTICAL", 1.3, 3)


            __Table.addTBody(T)
        End Sub
    End Class
#End Region

#Region "B. Popis a identifikační údaje objektu"
    ''' <summary>
    ''' Builds the protocol title and the identification heading, then two separately framed
    ''' two-column bodies. The first holds D rows 1 to 4 (building, address, cadastre, operator) and
    ''' the second rows 5 to 7 (owner, address, contact), all from column 1.
    ''' </summary>
    Public Class IdentifikacniUdaje : Inherits Block
        Sub New()
        End Sub
        ''' <summary>
        ''' Same call order as the other blocks: paragraphs are cleared and rebuilt, and addTable
        ''' replaces __Table entirely.
        ''' </summary>
        Public Overrides Sub init(ByVal D As Dataa.Data)
            __Paragraphs.Clear()
            addParagraphs(D)
            addTable(D)
        End Sub
        Private Sub addParagraphs(ByVal D As Dataa.Data)
            ' The title is the only size-13 centred text among these blocks. The section heading
            ' below it uses the usual size-10 left style.
            __Paragraphs.Add(New Contents.Paragraph("<b>Protokol k energetickému štítku obálky budovy</b>", New Properties.TextSize(13), New Properties.AlignHorizontal("center")))
            __Paragraphs.Add(New Contents.Paragraph("<b>Identifikační údaje</b>", New Properties.TextSize(10), New Properties.AlignHorizontal("left")))
        End Sub
        Private Sub addTable(ByVal D As Dataa.Data)
            __Table = New Table
            Dim T As Contents.Tables.TBody = New Contents.Tables.TBody
            ' Two equal 235 columns make the common 470 width, splitting label and value evenly.
            T.addTColumn(235)
            T.addTColumn(235)

            T.addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("left"))
            T.addTCell(New Contents.Paragraph("Druh stavby"))
            ' Labels are Paragraph contents while every value from D is placed in a TextBox. The
            ' same split is used in all seven rows.
            T.addTCell(New Contents.TextBox(D.Value(1, 1)))

            T.addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("left"))
            T.addTCell(New Contents.Paragraph("Adresa (místo, ulice, číslo, PSČ)"))
            T.addTCell(New Contents.TextBox(D.Value(2, 1)))

            T.addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("left"))
            T.addTCell(New Contents.Paragraph("Katastrální území a katastrální číslo"))
            T.addTCell(New Contents.TextBox(D.Value(3, 1)))

            T.addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("left"))
            T.addTCell(New Contents.Paragraph("Provozovatel, popř. budoucí provozovatel"))
            T.addTCell(New Contents.TextBox(D.Value(4, 1)))

            ' Vertical index 1 is the line between the label and value columns, drawn thick like
            ' the outer frame. No TYPE_INNER grid is requested for this body.
            T.addTGrid("TYPE_VERTICAL", 1.3, 1)
            T.addTGrid("TYPE_OUTER", 1.3)
            __Table.addTBody(T)

            ' The owner data gets its own body and its own TYPE_OUTER frame, so the two groups
            ' appear as separate framed boxes.
            T = New Contents.Tables.TBody
            T.addTColumn(235)
            T.addTColumn(235)

            T.addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("left"))
            T.addTCell(New Contents.Paragraph("Vlastník nebo společenství vlastníků, popř. stavebník"))
            T.addTCell(New Contents.TextBox(D.Value(5, 1)))

            T.addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("left"))
            T.addTCell(New Contents.Paragraph("Adresa"))
            T.addTCell(New Contents.TextBox(D.Value(6, 1)))

            T.addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("left"))
            T.addTCell(New Contents.Paragraph("Telefon/E-mail"))
            T.addTCell(New Contents.TextBox(D.Value(7, 1)))

            T.addTGrid("TYPE_VERTICAL", 1.3, 1)
            T.addTGrid("TYPE_OUTER", 1.3)

            __Table.addTBody(T)

        End Sub
    End Class
#End Region

#Region "C. Charakteristika energeticky významných údajů objektu"
    Public Class CharakteristikaEnergetickyVyznamnychUdajuOchlazovanychKontrukci : Inherits Block
        Sub New()
        End Sub
        Public Overrides Sub init(ByVal D As Dataa.Data)
            __Paragraphs.Clear()
            addParagraphs(D)
            addTable(D)
        End Sub
        ''' <summary>
        ''' Adds the section heading and two further size-10 left-aligned lines of text.
        ''' </summary>
        Private Sub addParagraphs(ByVal D As Dataa.Data)

            __Paragraphs.Add(New Contents.Paragraph("<b>Charakteristika energeticky významných údajů ochlazovaných konstrukcí</b>", New Properties.TextSize(10), New Properties.AlignHorizontal("left")))

            __Paragraphs.Add(New Contents.Paragraph("Konstrukce", New Properties.TextSize(10), New Properties.AlignHorizontal("left")))
            __Paragraphs.Add(New Contents.Paragraph("požadavky na součinitele prostupu tepla podle ČSN 73 0540-2.", New Properties.TextSize(10), New Properties.AlignHorizontal("left")))

        End Sub
        ''' <summary>
        ''' Builds header, body and optional footer in that order. The footer index found while
        ''' scanning the body rows decides whether a footer is added at all.
        ''' </summary>
        Private Sub addTable(ByVal D As Dataa.Data)

            __Table = New Table
            Dim T As Contents.Tables.THeader = New Contents.Tables.THeader
            ' These nine widths sum to 470, like every table in this file. Header, body and footer
            ' must keep identical widths or the columns shift between them.
            T.addTColumn(122)
            T.addTColumn(64)
            T.addTColumn(78)
            T.addTColumn(36)
            T.addTColumn(6)
            T.addTColumn(30)
            T.addTColumn(6)
            T.addTColumn(43)
            T.addTColumn(85)

            ' Top vertical alignment keeps the header captions starting on the same line even
            ' though their texts contain different numbers of breaks.
            T.addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"), New Properties.AlignVertical("top"))
            T.addTCell(New Contents.Paragraph("Ochlazovaná konstrukce", New Properties.AlignHorizontal("left")))
            ' Every header caption spans six lines, so each unit lands on the last line. "Plocha"
            ' has only one word of text, so three empty breaks pad it out: Plocha, blank, blank,
            ' blank, A_j, [m2].
            T.addTCell(New Contents.Paragraph("Plocha<br><br><br><br><b><i>A</i></b><sub>j</sub><br>[m<sup>2</sup>]"))
            T.addTCell(New Contents.Paragraph("Součinitel<br>(činitel)<br>prostupu tepla<br><b><i>U</i></b><sub>i</sub><br>(<i>ΣΨ<sub>k</sub>.l<sub>k</sub> + Σχ<sub>j</sub></i>)<br>[W/(m<sup>2</sup>·K)]"))
            ' This cell spans the four columns 36+6+30+6, which each body row fills as "U_N (
            ' U_rec )". The header therefore has six cells covering nine columns.
            T.addTCell(New Contents.Paragraph("Požadovaný<br>(doporučený)<br>součinitel<br>prostupu tepla<br><b><i>U</i></b><sub>N</sub> (<b><i>U</i></b><sub>rec</sub>)<br>[W/(m<sup>2</sup>·K)]"), New Properties.MergeColumns(4))
            T.addTCell(New Contents.Paragraph("Činitel<br>teplotní<br>redukce<br><br><b><i>b</i></b><sub>i</sub><br>[-]"))
            T.addTCell(New Contents.Paragraph("Měrná ztráta<br>konstrukce<br>prostupem tepla<br><br><b>H</b><sub>Ti</sub> = <b><i>A</i></b><sub>i</sub> . <b><i>U</i></b><sub>i</sub> . <b><i>b</i></b><sub>i</sub><br>[W/K]"))
            T.addTGrid("TYPE_INNER", 0.3)
            T.addTGrid("TYPE_OUTER", 1.3)

            __Table.addTHeader(T)

            ' -1 means no "@@Celkem" row was found, so no footer is added.
            Dim radekPrvnihoProjevuCelkem As Integer = -1
            Dim TB As New Contents.Tables.TBody
            With TB
                .addTColumn(122)
                .addTColumn(64)
                .addTColumn(78)
                .addTColumn(36)
                .addTColumn(6)
                .addTColumn(30)
                .addTColumn(6)
                .addTColumn(43)
                .addTColumn(85)

                ' Data rows are 1-based. With an empty D, the body has no rows and no footer is
                ' added.
                For i As Integer = 1 To D.Count
                    ' Rows whose first column starts with "&&" become section captions spanning
                    ' all nine columns. Replace removes every "&&" in the text, not only the
                    ' leading marker.
                    If D.Value(i, 1).StartsWith("&&", StringComparison.Ordinal) Then
                        .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("left"))
                        .addTCell(New Contents.Paragraph(D.Value(i, 1).replace("&&", "")), New Properties.TextPadding(3), New Properties.MergeColumns(9))
                    ElseIf D.Value(i, 1) <> "@@Celkem" Then
                        .addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))
                        .addTCell(New Contents.TextBox(D.Value(i, 1), New Properties.AlignHorizontal("left")))
                        .addTCell(New Contents.Paragraph(D.Value(i, 2)))
                        .addTCell(New Contents.Paragraph(D.Value(i, 3)))
                        ' Column 4 (U_N) goes in the 36-wide column. Column 5 (U_rec) follows in
                        ' the 30-wide column between the 6-wide "(" and ")" columns.
                        .addTCell(New Contents.TextBox(D.Value(i, 4)))
                        ' Zero padding keeps the parentheses tight against the U_rec value in the
                        ' 6-point columns.
                        .addTCell(New Contents.Paragraph("(", New Properties.AlignHorizontal("right")), New Properties.TextPadding(0))
                        .addTCell(New Contents.TextBox(D.Value(i, 5)), New Properties.TextPadding(0))
                        .addTCell(New Contents.Paragraph(")", New Properties.AlignHorizontal("left")), New Properties.TextPadding(0))
                        ' Column 6 is b_i and column 7 is H_Ti, filling the last two columns (43
                        ' and 85).
                        .addTCell(New Contents.Paragraph(D.Value(i, 6)))
                        .addTCell(New Contents.Paragraph(D.Value(i, 7)))
                    Else
                        ' Only the first "@@Celkem" row is used, and Exit For stops the scan. For
                        ' example, with five rows and row 4 marked, rows 1 to 3 form the body, row
                        ' 4 feeds the footer, and row 5 is never shown.
                        radekPrvnihoProjevuCelkem = i
                        Exit For
                    End If
                Next i

                .addTGrid("TYPE_INNER", 0.3)


                .addTGrid("TYPE_VERTICAL", 0.3, 4, True)
                .addTGrid("TYPE_VERTICAL", 0, 5)
                .addTGrid("TYPE_VERTICAL", 0, 6)
                .addTGrid("TYPE_OUTER", 1.3)
            End With
            ' The body is added even when it has no rows, for example when D is empty or the first
            ' row is "@@Celkem".
            __Table.addTBody(TB)


            If radekPrvnihoProjevuCelkem > -1 Then
                Dim TF As Contents.Tables.TFooter = New Contents.Tables.TFooter
                TF.addTColumn(122)
                TF.addTColumn(64)
                TF.addTColumn(78)
                TF.addTColumn(36)
                TF.addTColumn(6)
                TF.addTColumn(30)
                TF.addTColumn(6)
                TF.addTColumn(43)
                TF.addTColumn(85)

                TF.addTRow(New Properties.TextSize(9), New Properties.AlignHorizontal("center"))

                TF.addTCell(New Contents.Paragraph("<b>Celkem</b>", New Properties.AlignHorizontal("left")))
                ' Only columns 2 (total area) and 7 (total H_T) of the marked row are shown, in
                ' bold. The other footer cells are empty Paragraphs that keep the column
                ' positions.
                TF.addTCell(New Contents.Paragraph("<b>" + D.Value(radekPrvnihoProjevuCelkem, 2) + "</b>"))
                TF.addTCell(New Contents.Paragraph(""))
                ' The footer repeats the header's four-column merge so that its six cells line up
                ' with the body's nine columns.
                TF.addTCell(New Contents.Paragraph(""), New Properties.MergeColumns(4))
                TF.addTCell(New Contents.Paragraph(""))
                TF.addTCell(New Contents.Paragraph("<b>" + D.Value(radekPrvnihoProjevuCelkem, 7) + "</b>"))

                TF.addTGrid("TYPE_INNER", 0.3)
                TF.addTGrid("TYPE_OUTER", 1.3)

                ' The footer is added last, after header and body, matching the header-body-footer
                ' order of the table.
                __Table.addTFooter(TF)

            End If

        End Sub
    End Class
#End Region

End Namespace
