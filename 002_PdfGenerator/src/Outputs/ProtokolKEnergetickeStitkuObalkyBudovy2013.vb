' Builds a multi-page document by drawing prepared blocks onto pages through QP. A caller first
' passes in the QPInterface and options with begin, then calls the addBlock_ methods in order.
' Each method fills a block object from its data, opens a new page where it needs one, and draws
' headings, tables, text boxes and images while adding fixed gaps to QP.yCurrent between them.
' Only addPage and addPageKonec increase sumPages. finishEDU later walks that count to stamp each
' counted page, so it has to run after the last block. The closing block uses its own page setup
' and fixed absolute positions.
Imports PdfGenerator.Properties
Imports PdfGenerator.Contents

Namespace PdfGenerator.Outputs
    Public Class ProtokolKEnergetickeStitkuObalkyBudovy2013 : Implements IOutput

        'konstanty pro rozmery
        Const X_LEFT As Single = 70
        Const X_LEFT_KONEC As Single = 55
        Const X_RIGHT As Single = 540
        Const Y_TOP As Single = 37.4
        Const Y_TOP_CONTENT As Single = 60
        Const Y_BOTTOM As Single = 800
        Const X_BEFORE_NOTE As Single = 56
        Const Y_BEFORE_BLOCK As Single = 15
        Const Y_BETWEEN_HEADING_AND_HEADING As Single = 10
        Const Y_BETWEEN_HEADING_AND_TABLE As Single = 7
        Const Y_BETWEEN_TABLE_AND_NOTE As Single = 3 'tahle nacasto nasleduje bijekt bez mezery... takze dostava sam JUSTIFY ALIGN
        Const Y_BETWEEN_TABLE_AND_PARAGRAPH As Single = 6

        'codes
        Private QP As QPInterface = New QPInterface

        'variables
        Private filePathOutput As String
        ''' <summary>
        ''' When set, finishEDU stamps every counted page; when False, finishEDU does nothing.
        ''' </summary>
        Private isEDU As Boolean = False
        Private withoutEmptyBlocks As Boolean = False

        'field for evid. number for marking
        Private evidNo As String = String.Empty

        'field for count pages
        Private sumPages As Integer = 0

        'inicialization
        Public Sub begin(ByVal __QP As QPInterface, ByVal __filePathOutput As String, ByVal __isEDU As Boolean, ByVal __withoutEmptyBlocks As Boolean) Implements IOutput.begin
            ' begin replaces the QPInterface created by the field initializer, so blocks have to
            ' be added after begin or they go to that default instance.
            QP = __QP
            filePathOutput = __filePathOutput
            isEDU = __isEDU
            withoutEmptyBlocks = __withoutEmptyBlocks
        End Sub

        'setting number of evid
        Public Sub setEvidNo(ByVal __evidNo As String)
            evidNo = __evidNo
        End Sub

        'ending code
        Public Sub finish() Implements IOutput.finish
        End Sub

        'ending code in edu
        Public Sub finishEDU() Implements IOutput.finishEDU
            'stamp
            If isEDU Then
                ' The loop covers pages 1 to sumPages, which counts only the pages opened by
                ' addPage and addPageKonec; with no pages added it does not run at all.
                For I As Integer = 1 To sumPages
                    QP.selectPage(I)
                    QP.drawRectangle(New ColorBack("#c82a2a"), 16, 191.3, 17, 380) 'red rect
                    QP.drawRectangle(New ColorBack("#c82a2a"), 24.5, 0.0, 0.5, 900) 'red cell column
                    ' The vertical text is placed at y 571.3 = 191.3 + 380, the far end of the red
                    ' rectangle, and its 380 and 17 are the rectangle's 17 by 380 swapped, so the
                    ' text spans the same strip as the rectangle.
                    QP.drawParagraphVertical(New ParagraphVertical("Vygenerováno výhradně pro nekomerční použití ve školství programem Energie 2013 EDU.", New TextSize(9), New AlignHorizontal("center"), New ColorFore("#FFFFFF")), 16, 571.3, 380, 17)
                    'watermark
                    QP.drawWaterMark("EDU")
                Next
            End If

        End Sub

        'block - identifikacni udaje
        Public Sub addBlock_IdentifikacniUdaje(ByVal D As Dataa.Data)
            'block
            Dim IdentifikacniUdaje As New Blocks.ProtokolKEnergetickemuStitkuObalkyBudovy2013.IdentifikacniUdaje
            ' The block is filled from D before the page is opened and before calculateHeights, so
            ' the later calls work on the filled content.
            IdentifikacniUdaje.init(D)

            'add page
            addPage()

            ' addPage runs first, so this block always starts on a fresh page and sumPages grows
            ' by one.
            QP.calculateHeights(IdentifikacniUdaje)

            ' Both opening paragraphs get a fixed 20 above them instead of one of the Y_
            ' constants.
            QP.yCurrent += 20
            QP.drawParagraph(IdentifikacniUdaje.Paragraphs(0))

            QP.yCurrent += 20
            QP.drawParagraph(IdentifikacniUdaje.Paragraphs(1))

            QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE
            QP.drawTable(IdentifikacniUdaje.Table)
        End Sub

        'block - charakteristika budovy
        Public Sub addBlock_CharakteristikaBudovy(ByVal D As Dataa.Data)
            'block
            Dim CharakteristikaBudovy As New Blocks.ProtokolKEnergetickemuStitkuObalkyBudovy2013.CharakteristikaBudovy
            CharakteristikaBudovy.init(D)

            ' No page is added here, so the block continues below whatever the previous call drew,
            ' after a gap of Y_BEFORE_BLOCK.
            QP.calculateHeights(CharakteristikaBudovy)

            QP.yCurrent += Y_BEFORE_BLOCK
            QP.drawParagraph(CharakteristikaBudovy.Paragraphs(0))
            QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE
            QP.drawTable(CharakteristikaBudovy.Table)
        End Sub

        'block - charakteristika energeticky vyznamnych udaju ochlazovanych kontrukci
        Public Sub addBlock_CharakteristikaEnergetickyVyznamnychUdajuOchlazovanychKontrukci(ByVal D As Dataa.Data)
            'block
            Dim CharakteristikaEnergetickyVyznamnychUdajuOchlazovanychKontrukci As New Blocks.ProtokolKEnergetickemuStitkuObalkyBudovy2013.CharakteristikaEnergetickyVyznamnychUdajuOchlazovanychKontrukci
            CharakteristikaEnergetickyVyznamnychUdajuOchlazovanychKontrukci.init(D)
            ' The margin is set before calculateHeights and before any drawing; the heading
            ' (paragraph 1) and this calculation paragraph are later drawn from the same y, and
            ' the margin keeps the calculation text to the right of the heading.
            CharakteristikaEnergetickyVyznamnychUdajuOchlazovanychKontrukci.Paragraphs(2).marginLeft = 104

            QP.calculateHeights(CharakteristikaEnergetickyVyznamnychUdajuOchlazovanychKontrukci)

            QP.yCurrent += Y_BEFORE_BLOCK
            QP.drawParagraph(CharakteristikaEnergetickyVyznamnychUdajuOchlazovanychKontrukci.Paragraphs(0))
            QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE
            QP.drawTable(CharakteristikaEnergetickyVyznamnychUdajuOchlazovanychKontrukci.Table)
            'determination
            QP.yCurrent += 5
            ' Only the calculation paragraph's height is tested against the bottom less
            ' Y_BEFORE_BLOCK. For example, yCurrent 760 plus a 30-high paragraph gives 790, which
            ' is over 800 − 15 = 785 when yBottom is 800, so a new page is opened first.
            If (QP.yCurrent + CharakteristikaEnergetickyVyznamnychUdajuOchlazovanychKontrukci.Paragraphs(2).getHeight() > QP.yBottom - Y_BEFORE_BLOCK) Then addPage()

            QP.drawParagraph(CharakteristikaEnergetickyVyznamnychUdajuOchlazovanychKontrukci.Paragraphs(1)) 'heading - determination
            ' Subtracting the heading's height undoes the advance from drawing it, so the indented
            ' calculation paragraph starts level with the heading.
            QP.yCurrent -= CharakteristikaEnergetickyVyznamnychUdajuOchlazovanychKontrukci.Paragraphs(1).getHeight()
            QP.drawParagraph(CharakteristikaEnergetickyVyznamnychUdajuOchlazovanychKontrukci.Paragraphs(2)) 'calculation
            'choice
            Dim CH As New Choice(D.Value(D.Count(), 1), New TextSize(10), New AlignHorizontal("center"), New ColorFore("#000000"))
            ' Moving back up by the calculation paragraph's height plus 2 puts the choice box 2
            ' above where that paragraph began, at x 122. The box's value comes from column 1 of
            ' the last row of D, found through D.Count().
            QP.yCurrent -= (CharakteristikaEnergetickyVyznamnychUdajuOchlazovanychKontrukci.Paragraphs(2).getHeight + 2)
            QP.drawChoice(CH, 122, QP.yCurrent, 50, 14)
        End Sub

        'block - stanoveni prostupu tepla obalky budovy
        Public Sub addBlock_StanoveniProstupuTeplaObalkyBudovy(ByVal D As Dataa.Data)
            'block
            Dim StanoveniProstupuTeplaObalkyBudovy As New Blocks.ProtokolKEnergetickemuStitkuObalkyBudovy2013.StanoveniProstupuTeplaObalkyBudovy
            StanoveniProstupuTeplaObalkyBudovy.init(D)

            'add page
            addPage()

            ' The page is opened just before, so the heading is drawn without any Y_BEFORE_BLOCK
            ' gap.
            QP.calculateHeights(StanoveniProstupuTeplaObalkyBudovy)

            QP.drawParagraph(StanoveniProstupuTeplaObalkyBudovy.Paragraphs(0)) 'heading - stanoveni prostupu tepla obalky
            QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE
            QP.drawTable(StanoveniProstupuTeplaObalkyBudovy.Table) 'table
            ' The literal 6 separates the table from the note that follows.
            QP.yCurrent += 6
            QP.drawParagraph(StanoveniProstupuTeplaObalkyBudovy.Paragraphs(1)) 'note
        End Sub

        'block - klasifikacni tridy prostupu tepla obalky hodnocene budovy
        Public Sub addBlock_KlasifikacniTridyProstupuTeplaObalkyHodnoceneBudovy(ByVal D As Dataa.Data)
            'block
            Dim KlasifikacniTridyProstupuTeplaObalkyHodnoceneBudovy As New Blocks.ProtokolKEnergetickemuStitkuObalkyBudovy2013.KlasifikacniTridyProstupuTeplaObalkyHodnoceneBudovy
            KlasifikacniTridyProstupuTeplaObalkyHodnoceneBudovy.init(D)

            QP.calculateHeights(KlasifikacniTridyProstupuTeplaObalkyHodnoceneBudovy)

            ' This block follows the previous one on the same page, after the usual Y_BEFORE_BLOCK
            ' gap.
            QP.yCurrent += Y_BEFORE_BLOCK
            QP.drawParagraph(KlasifikacniTridyProstupuTeplaObalkyHodnoceneBudovy.Paragraphs(0)) 'heading - klasifikacni tridy
            QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE
            QP.drawTable(KlasifikacniTridyProstupuTeplaObalkyHodnoceneBudovy.Table) 'table
            QP.yCurrent += 6
            QP.drawParagraph(KlasifikacniTridyProstupuTeplaObalkyHodnoceneBudovy.Paragraphs(1)) 'note
        End Sub

        Public Sub addBlock_UdajeOZpracovani(ByVal D As Dataa.Data)
            QP.yCurrent += 45
            ' Each label's y is saved before drawing it, so the text box next to it is drawn at
            ' the same height rather than below the label.
            Dim yCurrent As Single = QP.yCurrent

            Dim P1 As New Paragraph("Datum vystavení energetického štítku obálky budovy:", New TextSize(10), New AlignHorizontal("left"))
            Dim TB1 As New TextBox(D.Value(1, 1), New TextSize(10), New AlignHorizontal("left"), New ColorFore("#000000"))
            QP.drawParagraph(P1)
            ' Long labels put their values at x 345; the short IČ and Zpracoval labels below use x
            ' 133.
            QP.drawTextBox(TB1, 345, yCurrent, 200, 14)

            QP.yCurrent += 45
            yCurrent = QP.yCurrent

            Dim P2 As New Paragraph("Zpracovatel energetického štítku obálky budovy:", New TextSize(10), New AlignHorizontal("left"))
            Dim TB2 As New TextBox(D.Value(2, 1), New TextSize(10), New AlignHorizontal("left"), New ColorFore("#000000"))
            QP.drawParagraph(P2)
            QP.drawTextBox(TB2, 345, yCurrent, 200, 14)

            ' The gap shrinks from 45 to 10, which stacks the IČ and Zpracoval lines tightly under
            ' the Zpracovatel line.
            QP.yCurrent += Y_BETWEEN_HEADING_AND_HEADING
            yCurrent = QP.yCurrent

            Dim P3 As New Paragraph("IČ:", New TextSize(10), New AlignHorizontal("left"))
            Dim TB3 As New TextBox(D.Value(3, 1), New TextSize(10), New AlignHorizontal("left"), New ColorFore("#000000"))
            QP.drawParagraph(P3)
            QP.drawTextBox(TB3, 133, yCurrent, 200, 14)

            QP.yCurrent += Y_BETWEEN_HEADING_AND_HEADING
            yCurrent = QP.yCurrent

            Dim P4 As New Paragraph("Zpracoval:", New TextSize(10), New AlignHorizontal("left"))
            Dim TB4 As New TextBox(D.Value(4, 1), New TextSize(10), New AlignHorizontal("left"), New ColorFore("#000000"))
            QP.drawParagraph(P4)
            QP.drawTextBox(TB4, 133, yCurrent, 200, 14)

            ' The 95 gaps above and below the signature line leave open space around it.
            QP.yCurrent += 95
            yCurrent = QP.yCurrent

            Dim P5 As New Paragraph("Podpis: .........................................................", New TextSize(10), New AlignHorizontal("left"))
            QP.drawParagraph(P5, 275)

            QP.yCurrent += 95
            yCurrent = QP.yCurrent

            Dim P6 As New Paragraph("Tento protokol a stavebně energetický štítek obálky budovy odpovídá směrnici evropského parlamentu a rady č. 2002/91/ES a prEN 15217. Byl vypracován v souladu s ČSN 73 0540-2 a podle projektové dokumentace stavby dodané objednatelem.", New TextSize(10), New AlignHorizontal("justified"))
            QP.drawParagraph(P6)

        End Sub

        Public Sub addBlock_Konec(ByVal D As Dataa.Data)

            Dim Konec As New Blocks.ProtokolKEnergetickemuStitkuObalkyBudovy2013.Konec
            Konec.init(D)

            'add page konec
            addPageKonec()

            ' addPageKonec opens this page with the left value 55 instead of 70, and everything
            ' after it is placed at fixed positions.
            QP.calculateHeights(Konec)

            ' yCurrent is set to 69 outright, not moved from where the last block left it, so the
            ' table always starts at the same height on this page.
            QP.yCurrent = 69

            QP.drawTable(Konec.Table)

            QP.drawTextBox(New TextBox(D.Value(1, 1), New TextSize(11), New AlignHorizontal("left"), New ColorFore("#000000")), Y_TOP_CONTENT, 113, 325, 14)
            QP.drawTextBox(New TextBox(D.Value(2, 1), New TextSize(11), New AlignHorizontal("left"), New ColorFore("#000000")), Y_TOP_CONTENT, 130, 325, 14)

            QP.drawImage("images/ProtokolKEnergetickeStitkuObalkyBudovy2013/schema.png", 85, 205)

            ' The scale labels sit in a 26-wide column at x 57, spaced about 43 apart from y 236
            ' to 450, with the CI heading at 180.
            QP.drawParagraph(New Paragraph("<b><i>CI</i></b>", New TextSize(11), New AlignHorizontal("center")), 57, 180, 26)
            QP.drawParagraph(New Paragraph("0,5", New TextSize(11), New AlignHorizontal("center")), 57, 236, 26)
            QP.drawParagraph(New Paragraph("0,75", New TextSize(11), New AlignHorizontal("center")), 57, 278, 26)
            QP.drawParagraph(New Paragraph("1,0", New TextSize(11), New AlignHorizontal("center")), 57, 321, 26)
            QP.drawParagraph(New Paragraph("1,5", New TextSize(11), New AlignHorizontal("center")), 57, 364, 26)
            QP.drawParagraph(New Paragraph("2,0", New TextSize(11), New AlignHorizontal("center")), 57, 407, 26)
            QP.drawParagraph(New Paragraph("2,5", New TextSize(11), New AlignHorizontal("center")), 57, 450, 26)

            QP.drawParagraph(New Paragraph("<b>Velmi úsporná</b>", New TextSize(11), New AlignHorizontal("left")), 85, 180, 200)
            QP.drawParagraph(New Paragraph("<b>Mimořádně nehospodárná</b>", New TextSize(11), New AlignHorizontal("left")), 85, 502, 200)

            ' Each class letter A to G maps to a y about 43 lower than the one before, from 205
            ' down to 462.
            Dim DR As New Dictionary(Of String, Integer)
            DR.Add("A", 205)
            DR.Add("B", 248)
            DR.Add("C", 291)
            DR.Add("D", 334)
            DR.Add("E", 376)
            DR.Add("F", 419)
            DR.Add("G", 462)

            ' Each letter is compared with D.Value(4, 1), and a match draws the first marker at x
            ' 393 with D.Value(4, 2) 5 below its top. For example, "C" draws the marker at y 291
            ' and the text at 296. A value that is not one of A to G draws no marker.
            For Each KeyAndValue As KeyValuePair(Of String, Integer) In DR
                If KeyAndValue.Key = D.Value(4, 1) Then
                    QP.drawImage("images/ProtokolKEnergetickeStitkuObalkyBudovy2013/stitek-stavajici.png", 393, KeyAndValue.Value)
                    QP.drawParagraph(New Paragraph("<b>" + D.Value(4, 2) + "</b>", New TextSize(16), New AlignHorizontal("center"), New ColorFore("#000000")), 398, KeyAndValue.Value + 5, X_LEFT)
                End If
                ' This check is independent of the one above, so the same letter can receive both
                ' markers: the second at x 467 with D.Value(4, 4).
                If KeyAndValue.Key = D.Value(4, 3) Then
                    QP.drawImage("images/ProtokolKEnergetickeStitkuObalkyBudovy2013/stitek-doporuceni.png", 467, KeyAndValue.Value)
                    QP.drawParagraph(New Paragraph("<b>" + D.Value(4, 4) + "</b>", New TextSize(16), New AlignHorizontal("center"), New ColorFore("#000000")), 472, KeyAndValue.Value + 5, X_LEFT)
                End If
            Next

            ' Rows 8, 9 and 10 of D go into fixed boxes near the foot of the page, at y 696, 722
            ' and 750.
            QP.drawTextBox(New TextBox(D.Value(8, 1), New TextSize(11), New AlignHorizontal("left"), New ColorFore("#000000")), 149, 696, 132, 14)
            QP.drawTextBox(New TextBox(D.Value(8, 2), New TextSize(11), New AlignHorizontal("left"), New ColorFore("#000000")), 406, 696, 129, 14)

            QP.drawTextBox(New TextBox(D.Value(9, 1), New TextSize(11), New AlignHorizontal("left"), New ColorFore("#000000")), 180, 722, 355, 14)
            QP.drawTextBox(New TextBox(D.Value(10, 1), New TextSize(11), New AlignHorizontal("left"), New ColorFore("#000000")), 180, 750, 355, 14)

        End Sub

        'add page
        Private Sub addPage()
            ' Every regular page goes through here, so the page count that finishEDU uses stays in
            ' step with the pages opened.
            QP.addPage(X_LEFT, Y_TOP, X_RIGHT, Y_BOTTOM, Y_TOP_CONTENT)
            sumPages += 1
        End Sub

        'add page konec
        Private Sub addPageKonec()
            ' Same as addPage except for the left value, so the closing page is counted as well.
            QP.addPage(X_LEFT_KONEC, Y_TOP, X_RIGHT, Y_BOTTOM, Y_TOP_CONTENT)
            sumPages += 1
        End Sub

    End Class
End Namespace
