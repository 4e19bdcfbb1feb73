' Builds the pages of a certificate-style document by turning each Data input into a prepared
' block, sizing it with QP.calculateHeights and drawing its tables, paragraphs, images and
' rectangles at positions set by the shared vertical cursor QP.yCurrent, where larger y is lower
' on the page. A caller feeds the public addBlock_ methods in page order. The first block of each
' page opens it through addPage or addPageWithHeading, both of which count sumPages. The blocks
' after it move the cursor and draw, and the last block of a page adds a signature and a numbered
' footer. Left and right column pairs share _yLeftTop and _yLeftBottom, and each footer reuses the
' four reference parts saved by addBlock_Strana01Uvod; finish and finishEDU then walk the counted
' pages.
Imports PdfGenerator.Dataa
Imports PdfGenerator.Outputs.Blocks.EnergetickyCertifikat2013
Imports PdfGenerator.Contents
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs
    ''' <summary>
    ''' Implements IOutput through begin, finish and finishEDU; every other public method draws one
    ''' fixed piece of this layout and relies on the ones before it having run in page order.
    ''' </summary>
    Public Class EnergetickyCertifikat2013

        Implements IOutput

        'constants
        Private Const X_LEFT As Single = 57
        ''' <summary>
        ''' Page frame passed to QP.addPage for every page: left 57, top 30, right 538, bottom 820;
        ''' since y grows downward, 820 is the lowest usable position.
        ''' </summary>
        Private Const X_RIGHT As Single = 538
        Private Const Y_TOP As Single = 30
        ''' <summary>
        ''' Where addPageWithHeading starts the heading, and the base that addSignature adds its
        ''' offset to.
        ''' </summary>
        Private Const Y_TOP_CONTENT As Single = 30
        Private Const Y_BOTTOM As Single = 820
        Private Const X_BEFORE_NOTE As Single = X_LEFT - 1
        ''' <summary>
        ''' Besides vertical spacing, this value (20) is also used as a horizontal left margin or x
        ''' offset in the page-one blocks.
        ''' </summary>
        Private Const Y_BEFORE_BLOCK As Single = 20
        Private Const Y_BETWEEN_HEADING_AND_HEADING As Single = 10
        Private Const Y_BETWEEN_HEADING_AND_TABLE As Single = 10
        Private Const Y_BETWEEN_TABLE_AND_NOTE As Single = 8

        'variables
        Private _yLeftTop As Single
        ''' <summary>
        ''' _yLeftTop and _yLeftBottom carry a left column's top and bottom from a ...Vlevo method
        ''' to its matching ...Vpravo method, so each right half must be drawn straight after its
        ''' left half; addBlock_MoznaUsporaEnergie04 also reads the _yLeftTop set by
        ''' addBlock_MoznaUsporaEnergie03.
        ''' </summary>
        Private _yLeftBottom As Single
        ''' <summary>
        ''' Filled by addBlock_Strana01Uvod from row 1, columns 1 to 4, and drawn again in every
        ''' footer, so that call has to come before any addFooter.
        ''' </summary>
        Private _slashedValuePart1, _slashedValuePart2, _slashedValuePart3, _slashedValuePart4, _slashedValuePart5 As String
        ''' <summary>
        ''' Shared drawing target for all methods; begin replaces this default instance with the
        ''' caller's, so begin should run before any block is added.
        ''' </summary>
        Private QP As New QPInterface
        Private filePathOutput As String
        Private isEDU As Boolean = False
        Private withoutEmptyBlocks As Boolean = False
        Private evidNo As String = String.Empty
        ''' <summary>
        ''' Incremented once by each addPage and addPageWithHeading call; finish and finishEDU loop
        ''' from 1 up to it, selecting pages by 1-based index.
        ''' </summary>
        Private sumPages As Integer = 0

        'public functions
        Public Sub begin(__QP As QPInterface, __filePathOutput As String, __isEDU As Boolean, __withoutEmptyBlocks As Boolean) Implements IOutput.begin
            ' Only stores the settings; nothing is drawn until a block method runs.
            QP = __QP
            filePathOutput = __filePathOutput
            isEDU = __isEDU
            withoutEmptyBlocks = __withoutEmptyBlocks
        End Sub
        Public Sub setEvidNo(__evidNo As String)
            evidNo = __evidNo
        End Sub

        Public Sub finish() Implements IOutput.finish
            ' Revisits pages 1 to sumPages - 2, selecting each and putting the cursor back at
            ' QP.yTop; with eight pages that is pages 1 to 6, and with fewer than three pages the
            ' loop body does not run.
            For j As Integer = 1 To sumPages - 2
                QP.selectPage(j)
                QP.yCurrent = QP.yTop
            Next
        End Sub

        Public Sub finishEDU() Implements IOutput.finishEDU
            ' Nothing happens unless begin received isEDU = True; then every counted page, 1 to
            ' sumPages, gets the same overlay.
            If isEDU Then
                For j As Integer = 1 To sumPages
                    QP.selectPage(j)
                    ' A red band 17 wide and 380 tall at x 16, y 205, plus a 0.5-wide line at x
                    ' 24.5 running 900 down, both in the left gutter outside X_LEFT = 57.
                    QP.drawRectangle(New ColorBack("#c82a2a"), 16, 205, 17, 380)
                    QP.drawRectangle(New ColorBack("#c82a2a"), 24.5, 0, 0.5, 900)
                    ' The white vertical notice uses x 16, length 380 and thickness 17, matching
                    ' the red band so the text lies inside it; the watermark is then added to the
                    ' same page.
                    QP.drawParagraphVertical(New ParagraphVertical("Vygenerováno výhradně pro nekomerční použití ve školství programem Energie 2013 EDU.", New TextSize(9), New AlignHorizontal("center"), New ColorFore("#FFFFFF")), 16, 585, 380, 17)
                    QP.drawWaterMark("EDU")
                Next
            End If
        End Sub

        Public Sub addBlock_Strana01Uvod(D As Data)
            ' These four values are kept in fields because addFooter draws them again on pages 2
            ' to 8, after this Data object is no longer available.
            _slashedValuePart1 = D.Value(1, 1)
            _slashedValuePart2 = D.Value(1, 2)
            _slashedValuePart3 = D.Value(1, 3)
            _slashedValuePart4 = D.Value(1, 4)

            Dim block As New Strana01Uvod
            block.init(D)
            ' Paragraphs 1 to 5 get rising left margins so they can sit side by side on one row;
            ' the margins are set before QP.calculateHeights sizes the block.
            block.Paragraphs(1).marginLeft = 161
            block.Paragraphs(2).marginLeft = 206
            block.Paragraphs(3).marginLeft = 238
            block.Paragraphs(4).marginLeft = 257
            block.Paragraphs(5).marginLeft = 303

            ' Page one opens with a plain addPage, without the Heading table the other pages get,
            ' and the cursor starts at Y_TOP.
            addPage()

            QP.calculateHeights(block)
            QP.drawTable(block.Table)
            QP.yCurrent += 1

            QP.drawParagraph(block.Paragraphs(0), 0)
            ' Each drawParagraph moves the cursor down, and subtracting that paragraph's height
            ' right after puts it back on the same row, so paragraphs 1 to 5 share one row;
            ' paragraph 5 is not subtracted, so the cursor ends below it.
            QP.yCurrent += 3
            QP.drawParagraph(block.Paragraphs(1), 0)
            QP.yCurrent -= block.Paragraphs(1).getHeight()
            QP.drawParagraph(block.Paragraphs(2), 0)
            QP.yCurrent -= block.Paragraphs(2).getHeight()
            QP.drawParagraph(block.Paragraphs(3), 0)
            QP.yCurrent -= block.Paragraphs(3).getHeight()
            QP.drawParagraph(block.Paragraphs(4), 0)
            QP.yCurrent -= block.Paragraphs(4).getHeight()
            QP.drawParagraph(block.Paragraphs(5), 0)

            ' _y backs up 11.45 from the cursor to land on the row just drawn, and x = 158 plus
            ' 69, 108, 140 and 159 gives 227, 266, 298 and 317; with widths 35, 28, 15 and 42,
            ' each box ends 4 units before the next begins (227 + 35 = 262, then 266).
            Dim _x As Single = 158
            Dim _y As Single = QP.yCurrent - 11.45

            QP.drawTextBox(New TextBox(_slashedValuePart1, New TextSize(10), New AlignHorizontal("center"), New ColorFore("#000000")), 69 + _x, _y, 35, 10)
            QP.drawTextBox(New TextBox(_slashedValuePart2, New TextSize(10), New AlignHorizontal("center"), New ColorFore("#000000")), 108 + _x, _y, 28, 10)
            QP.drawTextBox(New TextBox(_slashedValuePart3, New TextSize(10), New AlignHorizontal("center"), New ColorFore("#000000")), 140 + _x, _y, 15, 10)
            QP.drawTextBox(New TextBox(_slashedValuePart4, New TextSize(10), New AlignHorizontal("center"), New ColorFore("#000000")), 159 + _x, _y, 42, 10)
        End Sub

        Public Sub addBlock_Strana01ZelenyObdelnikNahore(D As Data)
            Dim block As New Strana01ZelenyObdelnikNahore
            block.init(D)
            ' Y_BEFORE_BLOCK (20) is used here as the table's left margin.
            block.Table.marginLeft = Y_BEFORE_BLOCK

            QP.calculateHeights(block)
            QP.yCurrent += 6

            ' The outer green rectangle spans the full frame width and 708 units down; the white
            ' one is inset by 4 on every side (width minus 8, height 700), leaving a 4-unit green
            ' border that the later page-one blocks draw inside.
            QP.drawRectangle(New ColorBack("#1F976F"), QP.xLeft, QP.yCurrent, QP.xRight - QP.xLeft, 708)
            QP.drawRectangle(New ColorBack("#FFFFFF"), QP.xLeft + 4, QP.yCurrent + 4, QP.xRight - QP.xLeft - 8, 700)
            ' Another 6 down puts the table just inside the white area, clear of the 4-unit
            ' border.
            QP.yCurrent += 6
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_Strana01ZelenyObdelnikVlevo(D As Data)
            QP.yCurrent += 8
            ' Top of the left column: addBlock_Strana01ZelenyObdelnikVpravo restarts from this
            ' value, and the vertical bar drawn at the end of this method starts here.
            _yLeftTop = QP.yCurrent
            ' A black 179 x 123 frame with a white 177 x 121 fill inset by 1; the image whose path
            ' comes from D.Value(1, 1) is then drawn into that same inset area.
            QP.drawRectangle(New ColorBack("#000000"), QP.xLeft + Y_BEFORE_BLOCK, QP.yCurrent, 179, 123)
            QP.drawRectangle(New ColorBack("#FFFFFF"), QP.xLeft + 21, QP.yCurrent + 1, 177, 121)
            QP.drawImage(D.Value(1, 1), QP.xLeft + 21, QP.yCurrent + 1, 177, 121)

            Dim block1 As New Strana01ZelenyObdelnikVlevo
            block1.init(D)
            block1.Table.marginLeft = Y_BEFORE_BLOCK
            block1.Table.TBodies(0).marginBottom = 3
            block1.Table.TBodies(1).marginBottom = 3
            QP.calculateHeights(block1)
            ' Skips past the 123-unit frame plus an 8-unit gap before the first table.
            QP.yCurrent += 131
            QP.drawTable(block1.Table)
            Dim block2 As New Strana01ZelenyObdelnikHodnotenieJednotlivychMiestSpotreby
            block2.init(D)
            block2.Paragraphs(0).marginLeft = Y_BEFORE_BLOCK
            block2.Table.marginLeft = 17
            block2.Table.TBodies(0).marginBottom = 6
            block2.Table.TBodies(1).marginBottom = 6
            block2.Table.TBodies(2).marginBottom = 6

            QP.calculateHeights(block2)
            QP.yCurrent += 7
            QP.drawParagraph(block2.Paragraphs(0), 0)
            QP.yCurrent += 4
            QP.drawTable(block2.Table)

            ' Bottom of the left column;
            ' addBlock_Strana01ZelenyObdelnikNameranaSpotrebaEnergieNaVykurovanie later restarts 8
            ' below it.
            _yLeftBottom = QP.yCurrent
            ' A black bar 21 wide at xLeft + 202 runs from _yLeftTop to _yLeftBottom plus 0.5,
            ' with a grey fill inset by 1; the vertical label is anchored at _yLeftBottom - 1.5
            ' with a length of the column height plus 1. For a top of 200 and a bottom of 500 the
            ' bar is 300.5 tall.
            QP.drawRectangle(New ColorBack("#000000"), QP.xLeft + 202, _yLeftTop, 21, _yLeftBottom - _yLeftTop + 0.5)
            QP.drawRectangle(New ColorBack("#666666"), QP.xLeft + 203, _yLeftTop + 1, 19, _yLeftBottom - _yLeftTop - 1.5)
            QP.drawParagraphVertical(New ParagraphVertical("ENERGETICKÁ HOSPODÁRNOSŤ BUDOVY", New TextSize(10), New AlignHorizontal("center"), New ColorFore("#FFFFFF")), QP.xLeft + 203.5, _yLeftBottom - 1.5, _yLeftBottom - _yLeftTop + 1, 19)
        End Sub

        Public Sub addBlock_Strana01ZelenyObdelnikVpravo(D As Data)
            Dim block As New Strana01ZelenyObdelnikVpravo
            block.init(D)
            ' Each paragraph gets a fixed left margin here and, below, a fixed y offset from
            ' _yLeftTop, so the right column is placed at absolute positions beside the left one
            ' instead of flowing.
            block.Paragraphs(0).marginLeft = 242
            block.Paragraphs(1).marginLeft = 289
            block.Paragraphs(2).marginLeft = 341
            block.Paragraphs(3).marginLeft = 296
            block.Paragraphs(4).marginLeft = 304
            block.Paragraphs(5).marginLeft = 340
            block.Paragraphs(6).marginLeft = 309
            block.Paragraphs(7).marginLeft = 316
            block.Paragraphs(8).marginLeft = 323
            block.Table.marginLeft = 226

            QP.calculateHeights(block)
            ' Jumps back up to the left column's top; the y positions set below do not depend on
            ' where this table ends.
            QP.yCurrent = _yLeftTop
            QP.drawTable(block.Table)

            ' The image sits at _yLeftTop + 62.5 and the first label 3 units lower; paragraphs 1
            ' and 2 share offset 83 and paragraphs 4 and 5 share 117.5, so each pair forms one row
            ' told apart only by its left margins.
            QP.drawImage("images/EnergetickyCertifikat/energie.png", QP.xLeft + 229, _yLeftTop + 62.5)
            QP.yCurrent = _yLeftTop + 65.5
            QP.drawParagraph(block.Paragraphs(0), 0)
            QP.yCurrent = _yLeftTop + 83
            QP.drawParagraph(block.Paragraphs(1), 0)
            QP.yCurrent = _yLeftTop + 83
            QP.drawParagraph(block.Paragraphs(2), 0)
            QP.yCurrent = _yLeftTop + 100.2
            QP.drawParagraph(block.Paragraphs(3), 0)
            QP.yCurrent = _yLeftTop + 117.5
            QP.drawParagraph(block.Paragraphs(4), 0)
            QP.yCurrent = _yLeftTop + 117.5
            QP.drawParagraph(block.Paragraphs(5), 0)
            QP.yCurrent = _yLeftTop + 134.5
            QP.drawParagraph(block.Paragraphs(6), 0)
            QP.yCurrent = _yLeftTop + 152
            QP.drawParagraph(block.Paragraphs(7), 0)
            QP.yCurrent = _yLeftTop + 169
            QP.drawParagraph(block.Paragraphs(8), 0)
        End Sub

        Public Sub addBlock_Strana01ZelenyObdelnikNameranaSpotrebaEnergieNaVykurovanie(D As Data)
            Dim block As New Strana01ZelenyObdelnikNameranaSpotrebaEnergieNaVykurovanie
            block.init(D)
            block.Paragraphs(0).marginLeft = Y_BEFORE_BLOCK
            block.Table.marginLeft = 17

            QP.calculateHeights(block)
            ' Starts from _yLeftBottom instead of the cursor, because
            ' addBlock_Strana01ZelenyObdelnikVpravo left the cursor inside the right column; this
            ' needs the Vlevo block to have run earlier on the same page.
            QP.yCurrent = _yLeftBottom + 8
            QP.drawParagraph(block.Paragraphs(0), 0)
            QP.yCurrent += 2
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_Strana01ZelenyObdelnikPodielEnergieZObnovitelnychZdrojov(D As Data)
            Dim block As New Strana01ZelenyObdelnikPodielEnergieZObnovitelnychZdrojov
            block.init(D)
            block.Table.marginLeft = 17
            ' The small header and body spacings (2, 1, 1) keep this table compact inside the
            ' fixed-height green frame.
            block.Table.THeader.marginBottom = 2
            block.Table.TBodies(0).marginBottom = 1
            block.Table.TBodies(1).marginBottom = 1

            QP.calculateHeights(block)
            QP.yCurrent += 5
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_Strana01ZelenyObdelnikEmisie(D As Data)
            Dim block As New Strana01ZelenyObdelnikEmisie
            block.init(D)
            ' Paragraphs 1 to 12 form one row under the scale image, spread by left margins from
            ' 16 to 454, and are drawn on a shared row with the same draw-then-subtract pattern as
            ' the introduction.
            block.Paragraphs(1).marginLeft = 16
            block.Paragraphs(2).marginLeft = 51
            block.Paragraphs(3).marginLeft = 91
            block.Paragraphs(4).marginLeft = 130
            block.Paragraphs(5).marginLeft = 171
            block.Paragraphs(6).marginLeft = 212
            block.Paragraphs(7).marginLeft = 253
            block.Paragraphs(8).marginLeft = 296
            block.Paragraphs(9).marginLeft = 341
            block.Paragraphs(10).marginLeft = 383
            block.Paragraphs(11).marginLeft = 421
            block.Paragraphs(12).marginLeft = 454
            block.Table.marginLeft = 17

            QP.calculateHeights(block)
            QP.yCurrent += 5
            QP.drawTable(block.Table)

            QP.yCurrent += 4
            QP.drawImage("images/EnergetickyCertifikat/emise.png", QP.xLeft + 17, QP.yCurrent)
            ' Row 2, column 1 is converted after swapping '.' for ',', so the conversion expects a
            ' comma decimal separator in the current culture; it is capped at 110 and scaled to a
            ' ratio. For 55 the ratio is 0.5, so the 4 x 10 marker lands at xLeft + 15.12 + 223;
            ' any value of 110 or more puts it at the far end, 446 along.
            Dim relativeEmissionWidth As Single = Math.Min(CSng(D.Value(2, 1).replace(".", ",")), 110) / 110
            QP.drawRectangle(New ColorBack("#000000"), QP.xLeft + 15.12 + 446 * relativeEmissionWidth, QP.yCurrent, 4, 10)
            QP.yCurrent += 4.9
            ' The value paragraph takes the same 446 * ratio shift as the marker (11.3 + 223 =
            ' 234.3 for 55), so the number follows the marker along the scale.
            QP.drawParagraph(block.Paragraphs(0), 11.3 + 446 * relativeEmissionWidth)
            ' Moves back up 2 before the label row to close the gap.
            QP.yCurrent += -2
            QP.drawParagraph(block.Paragraphs(1), 0)
            QP.yCurrent -= block.Paragraphs(1).getHeight()
            QP.drawParagraph(block.Paragraphs(2), 0)
            QP.yCurrent -= block.Paragraphs(2).getHeight()
            QP.drawParagraph(block.Paragraphs(3), 0)
            QP.yCurrent -= block.Paragraphs(3).getHeight()
            QP.drawParagraph(block.Paragraphs(4), 0)
            QP.yCurrent -= block.Paragraphs(4).getHeight()
            QP.drawParagraph(block.Paragraphs(5), 0)
            QP.yCurrent -= block.Paragraphs(5).getHeight()
            QP.drawParagraph(block.Paragraphs(6), 0)
            QP.yCurrent -= block.Paragraphs(6).getHeight()
            QP.drawParagraph(block.Paragraphs(7), 0)
            QP.yCurrent -= block.Paragraphs(7).getHeight()
            QP.drawParagraph(block.Paragraphs(8), 0)
            QP.yCurrent -= block.Paragraphs(8).getHeight()
            QP.drawParagraph(block.Paragraphs(9), 0)
            QP.yCurrent -= block.Paragraphs(9).getHeight()
            QP.drawParagraph(block.Paragraphs(10), 0)
            QP.yCurrent -= block.Paragraphs(10).getHeight()
            QP.drawParagraph(block.Paragraphs(11), 0)
            QP.yCurrent -= block.Paragraphs(11).getHeight()
            QP.drawParagraph(block.Paragraphs(12), 0)
        End Sub

        Public Sub addBlock_Strana01ZelenyObdelnikNavrhOpatreniNaZlepsenie(D As Data)
            Dim block As New Strana01ZelenyObdelnikNavrhOpatreniNaZlepsenie()
            block.init(D)
            block.Paragraphs(0).marginLeft = Y_BEFORE_BLOCK
            block.Table.marginLeft = 17

            QP.calculateHeights(block)
            QP.yCurrent += 2
            QP.drawParagraph(block.Paragraphs(0), 0)
            QP.yCurrent += 2
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_Strana01ZelenyObdelnikDole(D As Data)
            Dim block As New Strana01ZelenyObdelnikDole()
            block.init(D)
            block.Table.marginLeft = 17
            block.Table.TBodies(0).marginBottom = 4

            QP.calculateHeights(block)
            QP.yCurrent += 4
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_Strana02Uvod(D As Data)
            Dim block As New Strana02Uvod
            block.init(D)

            ' Page 2 opens with the shared Heading table, and this block's table follows directly
            ' below it.
            addPageWithHeading(D)

            QP.calculateHeights(block)
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_Strana02VykurovanieVlevo(D As Data)
            Dim block As New Strana02VykurovanieVlevo
            block.init(D)

            QP.calculateHeights(block)
            QP.yCurrent += 5
            QP.drawParagraph(block.Paragraphs(0), 0)
            QP.yCurrent += 1
            ' The left half records its top after the section title, so the right half's table
            ' starts level with the left table, not with the title.
            _yLeftTop = QP.yCurrent

            QP.drawTable(block.Table)
            ' The left table's bottom, compared with the right table's bottom in the matching
            ' Vpravo method.
            _yLeftBottom = QP.yCurrent
        End Sub

        Public Sub addBlock_Strana02VykurovanieVpravo(D As Data)
            Dim block As New Strana02VykurovanieVpravo
            block.init(D)
            ' Right tables use a left margin of X_LEFT + 129 = 186 so they sit beside the left
            ' ones.
            block.Table.marginLeft = X_LEFT + 129
            QP.calculateHeights(block)

            QP.yCurrent = _yLeftTop
            QP.drawTable(block.Table)

            ' Continues below whichever half is taller: with a left bottom of 400 and a right
            ' bottom of 420 the cursor goes to 420; reversed, it stays at 400. The next Vlevo
            ' method overwrites both fields, so pairs must not be interleaved.
            QP.yCurrent = Math.Max(_yLeftBottom, QP.yCurrent)
        End Sub

        Public Sub addBlock_Strana02PripravaTeplejVodyVlevo(D As Data)
            Dim block As New Strana02PripravaTeplejVodyVlevo
            block.init(D)

            QP.calculateHeights(block)
            QP.yCurrent += 5
            QP.drawParagraph(block.Paragraphs(0), 0)
            QP.yCurrent += 1
            _yLeftTop = QP.yCurrent

            QP.drawTable(block.Table)
            _yLeftBottom = QP.yCurrent
        End Sub

        Public Sub addBlock_Strana02PripravaTeplejVodyVpravo(D As Data)
            Dim block As New Strana02PripravaTeplejVodyVpravo
            block.init(D)
            block.Table.marginLeft = X_LEFT + 129
            QP.calculateHeights(block)

            QP.yCurrent = _yLeftTop
            QP.drawTable(block.Table)

            QP.yCurrent = Math.Max(_yLeftBottom, QP.yCurrent)
        End Sub

        Public Sub addBlock_Strana02ChladenieVetranieVlevo(D As Data)
            Dim block As New Strana02ChladenieVetranieVlevo
            block.init(D)

            QP.calculateHeights(block)
            QP.yCurrent += 5
            QP.drawParagraph(block.Paragraphs(0), 0)
            QP.yCurrent += 1
            _yLeftTop = QP.yCurrent

            QP.drawTable(block.Table)
            _yLeftBottom = QP.yCurrent
        End Sub

        Public Sub addBlock_Strana02ChladenieVetranieVpravo(D As Data)
            Dim block As New Strana02ChladenieVetranieVpravo
            block.init(D)
            block.Table.marginLeft = X_LEFT + 129
            QP.calculateHeights(block)

            QP.yCurrent = _yLeftTop
            QP.drawTable(block.Table)

            QP.yCurrent = Math.Max(_yLeftBottom, QP.yCurrent)
        End Sub

        Public Sub addBlock_Strana02OsvetlenieVlevo(D As Data)
            Dim block As New Strana02OsvetlenieVlevo
            block.init(D)

            QP.calculateHeights(block)
            QP.yCurrent += 5
            QP.drawParagraph(block.Paragraphs(0), 0)
            QP.yCurrent += 1
            _yLeftTop = QP.yCurrent

            QP.drawTable(block.Table)

            _yLeftBottom = QP.yCurrent
        End Sub

        Public Sub addBlock_Strana02OsvetlenieVpravo(D As Data)
            Dim block As New Strana02OsvetlenieVpravo
            block.init(D)
            block.Table.marginLeft = X_LEFT + 129
            QP.calculateHeights(block)

            QP.yCurrent = _yLeftTop
            QP.drawTable(block.Table)

            QP.yCurrent = Math.Max(_yLeftBottom, QP.yCurrent)
        End Sub

        Public Sub addBlock_Strana02CelkovaPotrebaEnergieBudovyVlevo(D As Data)
            Dim block As New Strana02CelkovaPotrebaEnergieBudovyVlevo
            block.init(D)

            QP.calculateHeights(block)
            QP.yCurrent += 5
            QP.drawParagraph(block.Paragraphs(0), 0)
            QP.yCurrent += 1
            _yLeftTop = QP.yCurrent

            QP.drawTable(block.Table)

            _yLeftBottom = QP.yCurrent
        End Sub

        Public Sub addBlock_Strana02CelkovaPotrebaEnergieBudovyVpravo(D As Data)
            Dim block As New Strana02CelkovaPotrebaEnergieBudovyVpravo
            block.init(D)
            block.Table.marginLeft = X_LEFT + 129
            QP.calculateHeights(block)

            QP.yCurrent = _yLeftTop
            QP.drawTable(block.Table)

            QP.yCurrent = Math.Max(_yLeftBottom, QP.yCurrent)
        End Sub

        Public Sub addBlock_Strana02PrimarnaEnergiaVlevo(D As Data)
            Dim block As New Strana02PrimarnaEnergiaVlevo
            block.init(D)

            QP.calculateHeights(block)
            QP.yCurrent += 5
            QP.drawParagraph(block.Paragraphs(0), 0)
            QP.yCurrent += 1
            _yLeftTop = QP.yCurrent

            QP.drawTable(block.Table)

            _yLeftBottom = QP.yCurrent
        End Sub

        Public Sub addBlock_Strana02PrimarnaEnergiaVpravo(D As Data)
            Dim block As New Strana02PrimarnaEnergiaVpravo
            block.init(D)
            block.Table.marginLeft = X_LEFT + 129

            QP.calculateHeights(block)
            QP.yCurrent = _yLeftTop
            QP.drawTable(block.Table)

            QP.yCurrent = Math.Max(_yLeftBottom, QP.yCurrent)

            ' Closes page 2 with footer number 2, which draws the reference parts saved by
            ' addBlock_Strana01Uvod.
            addFooter(2)
        End Sub


        Public Sub addBlock_TepelnaOchranaBudov01(D As Data)
            Dim block As New TepelnaOchranaBudov01
            block.init(D)

            ' Like every *01 method below, this opens a new page with the Heading table; the last
            ' method of the same group closes that page with a signature and a footer.
            addPageWithHeading(D)

            QP.calculateHeights(block)
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_TepelnaOchranaBudov02(D As Data)
            Dim block As New TepelnaOchranaBudov02
            block.init(D)
            block.Table.THeader.marginBottom = 5

            QP.calculateHeights(block)
            QP.yCurrent += 5
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_TepelnaOchranaBudov03(D As Data)
            Dim block As New TepelnaOchranaBudov03
            block.init(D)
            ' Tables 03 to 05 of each group are indented to X_LEFT + 100 = 157.
            block.Table.marginLeft = X_LEFT + 100

            QP.calculateHeights(block)
            QP.yCurrent += 5
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_TepelnaOchranaBudov04(D As Data)
            Dim block As New TepelnaOchranaBudov04
            block.init(D)
            block.Table.marginLeft = X_LEFT + 100

            QP.calculateHeights(block)
            QP.yCurrent += 5
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_TepelnaOchranaBudov05(D As Data)
            Dim block As New TepelnaOchranaBudov05
            block.init(D)
            block.Table.marginLeft = X_LEFT + 100

            QP.calculateHeights(block)
            QP.yCurrent += 5
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_TepelnaOchranaBudov06(D As Data)
            Dim block As New TepelnaOchranaBudov06
            block.init(D)

            QP.calculateHeights(block)
            QP.yCurrent += 5
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_TepelnaOchranaBudov07(D As Data)
            Dim block As New TepelnaOchranaBudov07
            block.init(D)

            QP.calculateHeights(block)
            QP.drawTable(block.Table)

            ' The signature goes at an absolute height, Y_TOP_CONTENT + 260 = 290, instead of
            ' after the table, and the cursor is restored afterwards, so the footer is unaffected.
            addSignature(260)
            addFooter(3)
        End Sub

        Public Sub addBlock_Vykurovanie01(D As Data)
            Dim block As New Vykurovanie01
            block.init(D)

            addPageWithHeading(D)

            QP.calculateHeights(block)
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_Vykurovanie02(D As Data)
            Dim block As New Vykurovanie02
            block.init(D)
            block.Table.THeader.marginBottom = 5

            QP.calculateHeights(block)
            QP.yCurrent += 5
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_Vykurovanie03(D As Data)
            Dim block As New Vykurovanie03
            block.init(D)
            block.Table.marginLeft = X_LEFT + 100

            QP.calculateHeights(block)
            QP.yCurrent += 5
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_Vykurovanie04(D As Data)
            Dim block As New Vykurovanie04
            block.init(D)
            block.Table.marginLeft = X_LEFT + 100

            QP.calculateHeights(block)
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_Vykurovanie05(D As Data)
            Dim block As New Vykurovanie05
            block.init(D)

            QP.calculateHeights(block)
            QP.yCurrent += 5
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_Vykurovanie06(D As Data)
            Dim block As New Vykurovanie06
            block.init(D)

            QP.calculateHeights(block)
            QP.drawTable(block.Table)

            ' The signature offset differs per page (260, 265, 245, 245, 290); here the caption
            ' row is at 30 + 265 = 295.
            addSignature(265)
            addFooter(4)
        End Sub

        Public Sub addBlock_PripravaTeplejVody01(D As Data)
            Dim block As New PripravaTeplejVody01
            block.init(D)

            addPageWithHeading(D)

            QP.calculateHeights(block)
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_PripravaTeplejVody02(D As Data)
            Dim block As New PripravaTeplejVody02
            block.init(D)
            block.Table.THeader.marginBottom = 5

            QP.calculateHeights(block)
            QP.yCurrent += 5
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_PripravaTeplejVody03(D As Data)
            Dim block As New PripravaTeplejVody03
            block.init(D)
            block.Table.marginLeft = X_LEFT + 100

            QP.calculateHeights(block)
            QP.yCurrent += 5
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_PripravaTeplejVody04(D As Data)
            Dim block As New PripravaTeplejVody04
            block.init(D)
            block.Table.marginLeft = X_LEFT + 100

            QP.calculateHeights(block)
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_PripravaTeplejVody05(D As Data)
            Dim block As New PripravaTeplejVody05
            block.init(D)

            QP.calculateHeights(block)
            QP.yCurrent += 5
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_PripravaTeplejVody06(D As Data)
            Dim block As New PripravaTeplejVody06
            block.init(D)

            QP.calculateHeights(block)
            QP.drawTable(block.Table)

            addSignature(245)
            addFooter(5)
        End Sub

        Public Sub addBlock_ChladenieAVetranie01(D As Data)
            Dim block As New ChladenieAVetranie01
            block.init(D)

            addPageWithHeading(D)

            QP.calculateHeights(block)
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_ChladenieAVetranie02(D As Data)
            Dim block As New ChladenieAVetranie02
            block.init(D)
            block.Table.THeader.marginBottom = 5

            QP.calculateHeights(block)
            QP.yCurrent += 5
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_ChladenieAVetranie03(D As Data)
            Dim block As New ChladenieAVetranie03
            block.init(D)
            block.Table.marginLeft = X_LEFT + 100

            QP.calculateHeights(block)
            QP.yCurrent += 5
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_ChladenieAVetranie04(D As Data)
            Dim block As New ChladenieAVetranie04
            block.init(D)
            block.Table.marginLeft = X_LEFT + 100

            QP.calculateHeights(block)
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_ChladenieAVetranie05(D As Data)
            Dim block As New ChladenieAVetranie05
            block.init(D)

            QP.calculateHeights(block)
            QP.yCurrent += 5
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_ChladenieAVetranie06(D As Data)
            Dim block As New ChladenieAVetranie06
            block.init(D)

            QP.calculateHeights(block)
            QP.drawTable(block.Table)

            addSignature(245)
            addFooter(6)
        End Sub

        Public Sub addBlock_Osvetlenie01(D As Data)
            Dim block As New Osvetlenie01
            block.init(D)

            addPageWithHeading(D)

            QP.calculateHeights(block)
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_Osvetlenie02(D As Data)
            Dim block As New Osvetlenie02
            block.init(D)
            block.Table.THeader.marginBottom = 5

            QP.calculateHeights(block)
            QP.yCurrent += 5
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_Osvetlenie03(D As Data)
            Dim block As New Osvetlenie03
            block.init(D)
            block.Table.THeader.marginBottom = 5

            QP.calculateHeights(block)
            QP.yCurrent += 5
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_Osvetlenie04(D As Data)
            Dim block As New Osvetlenie04
            block.init(D)
            block.Table.marginLeft = X_LEFT + 100

            QP.calculateHeights(block)
            QP.yCurrent += 5
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_Osvetlenie05(D As Data)
            Dim block As New Osvetlenie05
            block.init(D)
            block.Table.marginLeft = X_LEFT + 100

            QP.calculateHeights(block)
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_Osvetlenie06(D As Data)
            Dim block As New Osvetlenie06
            block.init(D)

            QP.calculateHeights(block)
            QP.yCurrent += 5
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_Osvetlenie07(D As Data)
            Dim block As New Osvetlenie07
            block.init(D)

            QP.calculateHeights(block)
            QP.drawTable(block.Table)

            addSignature(290)
            addFooter(7)
        End Sub

        Public Sub addBlock_MoznaUsporaEnergie01(D As Data)
            Dim block As New MoznaUsporaEnergie01
            block.init(D)

            addPageWithHeading(D)

            QP.calculateHeights(block)
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_MoznaUsporaEnergie02(D As Data)
            Dim block As New MoznaUsporaEnergie02
            block.init(D)

            QP.calculateHeights(block)
            QP.yCurrent += 10
            QP.drawParagraph(block.Paragraphs(0), 0)
            QP.yCurrent += 5
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_MoznaUsporaEnergie03(D As Data)
            ' Starts the left bar chart 15 below the previous content and saves _yLeftTop so
            ' addBlock_MoznaUsporaEnergie04 can put its chart at the same height; that makes 03 a
            ' prerequisite for 04.
            QP.yCurrent += 15
            _yLeftTop = QP.yCurrent
            ' _x and _y are Integer, so the Single sums assigned to them are rounded to whole
            ' units; every chart offset below is measured from them.
            Dim _x As Integer = QP.xLeft + 7
            Dim _y As Integer = _yLeftTop + 16
            Dim block1 As New MoznaUsporaEnergie03
            block1.init(D)
            ' 10.25 equals the chart's 7-unit x offset plus the 3.25 offset of its left axis line,
            ' so the table lines up with that axis.
            block1.Table.marginLeft = 10.25
            QP.calculateHeights(block1)

            'hodnotenie jednotlivych energetickych systemov
            QP.drawParagraph(block1.Paragraphs(0), _x + 3.25, QP.yCurrent, 240)
            ' Paragraphs 1 to 7 are the scale labels, set 20 left of the chart in a 17-wide column
            ' and 22 apart from _y - 3 to _y + 129, one beside each grid line.
            QP.drawParagraph(block1.Paragraphs(1), _x - 20, _y - 3, 17)
            QP.drawParagraph(block1.Paragraphs(2), _x - 20, _y + 19, 17)
            QP.drawParagraph(block1.Paragraphs(3), _x - 20, _y + 41, 17)
            QP.drawParagraph(block1.Paragraphs(4), _x - 20, _y + 63, 17)
            QP.drawParagraph(block1.Paragraphs(5), _x - 20, _y + 85, 17)
            QP.drawParagraph(block1.Paragraphs(6), _x - 20, _y + 107, 17)
            QP.drawParagraph(block1.Paragraphs(7), _x - 20, _y + 129, 17)
            ' The table starts at _y + 135.25, where the axis lines drawn below end.
            QP.yCurrent = _y + 135.25
            QP.drawTable(block1.Table)

            'osi
            QP.drawRectangle(New ColorBack("#000000"), _x, _y, 243, 0.5)
            QP.drawRectangle(New ColorBack("#000000"), _x, _y + 22, 243, 0.5)
            QP.drawRectangle(New ColorBack("#000000"), _x, _y + 44, 243, 0.5)
            QP.drawRectangle(New ColorBack("#000000"), _x, _y + 66, 243, 0.5)
            QP.drawRectangle(New ColorBack("#000000"), _x, _y + 88, 243, 0.5)
            QP.drawRectangle(New ColorBack("#000000"), _x, _y + 110, 243, 0.5)
            QP.drawRectangle(New ColorBack("#000000"), _x, _y + 132, 243, 0.5)

            'zvisle ciarky
            QP.drawRectangle(New ColorBack("#000000"), _x + 3.25, _y + 0.25, 0.5, 135)
            ' The left and right axes are 135 tall; short 3-unit ticks at 63.25, 123.25 and 183.25
            ' split the 240-unit span between them into four 60-unit groups.
            QP.drawRectangle(New ColorBack("#000000"), _x + 63.25, _y + 132.25, 0.5, 3)
            QP.drawRectangle(New ColorBack("#000000"), _x + 123.25, _y + 132.25, 0.5, 3)
            QP.drawRectangle(New ColorBack("#000000"), _x + 183.25, _y + 132.25, 0.5, 3)
            QP.drawRectangle(New ColorBack("#000000"), _x + 243.25, _y + 0.25, 0.5, 135)

            'hodnoty
            Dim maxValue As Single = CSng(D.Value(1, 7).replace(".", ","))
            Dim maxHeight As Single = 132
            Dim barHeight As Single

            ' Bars come in dark/light pairs, 21 wide, at x offsets 9.25/36.25, 69.25/96.25,
            ' 129.25/156.25 and 189.25/216.25, one pair per 60-unit group. Each bar's bottom rests
            ' on _y + 132 and its top is at _y + 132 - barHeight, so a value equal to the maximum
            ' fills the full 132.
            barHeight = calculateBarHeight(D.Value(2, 1), maxValue, maxHeight)
            QP.drawRectangle(New ColorBack("#555555"), _x + 9.25, _y + maxHeight - barHeight, 21, barHeight)
            barHeight = calculateBarHeight(D.Value(2, 2), maxValue, maxHeight)
            QP.drawRectangle(New ColorBack("#DDDDDD"), _x + 36.25, _y + maxHeight - barHeight, 21, barHeight)
            barHeight = calculateBarHeight(D.Value(2, 3), maxValue, maxHeight)
            QP.drawRectangle(New ColorBack("#555555"), _x + 69.25, _y + maxHeight - barHeight, 21, barHeight)
            barHeight = calculateBarHeight(D.Value(2, 4), maxValue, maxHeight)
            QP.drawRectangle(New ColorBack("#DDDDDD"), _x + 96.25, _y + maxHeight - barHeight, 21, barHeight)
            barHeight = calculateBarHeight(D.Value(2, 5), maxValue, maxHeight)
            QP.drawRectangle(New ColorBack("#555555"), _x + 129.25, _y + maxHeight - barHeight, 21, barHeight)
            barHeight = calculateBarHeight(D.Value(2, 6), maxValue, maxHeight)
            QP.drawRectangle(New ColorBack("#DDDDDD"), _x + 156.25, _y + maxHeight - barHeight, 21, barHeight)
            barHeight = calculateBarHeight(D.Value(2, 7), maxValue, maxHeight)
            QP.drawRectangle(New ColorBack("#555555"), _x + 189.25, _y + maxHeight - barHeight, 21, barHeight)
            barHeight = calculateBarHeight(D.Value(2, 8), maxValue, maxHeight)
            QP.drawRectangle(New ColorBack("#DDDDDD"), _x + 216.25, _y + maxHeight - barHeight, 21, barHeight)


            'legenda
            _x = QP.xLeft + 130
            ' The legend reuses _x and _y: it starts 130 from the left edge and 10 below the chart
            ' top, so it lies over the upper part of the plot area.
            _y += 10

            ' A black 112 x 23 box with a white fill inset by 0.5, which gives a half-unit border.
            QP.drawRectangle(New ColorBack("#000000"), _x, _y, 112, 23)
            QP.drawRectangle(New ColorBack("#FFFFFF"), _x + 0.5, _y + 0.5, 111, 22)

            ' Legend labels 8 and 9 sit 3 and 12.5 below the box top, next to the swatches drawn
            ' below at 2.5 and 12: an 8 x 8 black square holding a 7 x 7 fill in the matching bar
            ' colour, inset by 0.5.
            QP.yCurrent = _y + 3
            QP.drawParagraph(block1.Paragraphs(8), 144)
            QP.yCurrent = _y + 12.5
            QP.drawParagraph(block1.Paragraphs(9), 144)

            QP.drawRectangle(New ColorBack("#000000"), _x + 3.25, _y + 2.5, 8, 8)
            QP.drawRectangle(New ColorBack("#555555"), _x + 3.75, _y + 3, 7, 7)

            QP.drawRectangle(New ColorBack("#000000"), _x + 3.25, _y + 12, 8, 8)
            QP.drawRectangle(New ColorBack("#DDDDDD"), _x + 3.75, _y + 12.5, 7, 7)
        End Sub

        Public Sub addBlock_MoznaUsporaEnergie04(D As Data)
            ' Starts 5 above the top saved by 03, while the grid again begins at _yLeftTop + 16,
            ' so the grids of the two charts line up.
            QP.yCurrent = _yLeftTop - 5
            ' 310 right of the left edge; the table margin 313.25 is again this offset plus the
            ' 3.25 axis offset.
            Dim _x As Integer = QP.xLeft + 310
            Dim _y As Integer = _yLeftTop + 16
            Dim block1 As New MoznaUsporaEnergie04
            block1.init(D)
            block1.Table.marginLeft = 313.25

            'hodnotenie jednotlivych energetickych systemov
            QP.drawParagraph(block1.Paragraphs(0), _x + 3.25, QP.yCurrent, 162)
            QP.drawParagraph(block1.Paragraphs(1), _x - 20, _y - 3, 17)
            QP.drawParagraph(block1.Paragraphs(2), _x - 20, _y + 19, 17)
            QP.drawParagraph(block1.Paragraphs(3), _x - 20, _y + 41, 17)
            QP.drawParagraph(block1.Paragraphs(4), _x - 20, _y + 63, 17)
            QP.drawParagraph(block1.Paragraphs(5), _x - 20, _y + 85, 17)
            QP.drawParagraph(block1.Paragraphs(6), _x - 20, _y + 107, 17)
            QP.drawParagraph(block1.Paragraphs(7), _x - 20, _y + 129, 17)
            QP.yCurrent = _y + 135.25
            QP.drawTable(block1.Table)

            'osi
            QP.drawRectangle(New ColorBack("#000000"), _x, _y, 165, 0.5)
            ' The same seven grid lines as the left chart, but 165 wide; one tick at 84.25 splits
            ' the 162 units between the axes into two groups of 81.
            QP.drawRectangle(New ColorBack("#000000"), _x, _y + 22, 165, 0.5)
            QP.drawRectangle(New ColorBack("#000000"), _x, _y + 44, 165, 0.5)
            QP.drawRectangle(New ColorBack("#000000"), _x, _y + 66, 165, 0.5)
            QP.drawRectangle(New ColorBack("#000000"), _x, _y + 88, 165, 0.5)
            QP.drawRectangle(New ColorBack("#000000"), _x, _y + 110, 165, 0.5)
            QP.drawRectangle(New ColorBack("#000000"), _x, _y + 132, 165, 0.5)

            'zvisle ciarky
            QP.drawRectangle(New ColorBack("#000000"), _x + 3.25, _y + 0.25, 0.5, 135)
            QP.drawRectangle(New ColorBack("#000000"), _x + 84.25, _y + 132.25, 0.5, 3)
            QP.drawRectangle(New ColorBack("#000000"), _x + 165.25, _y + 0.25, 0.5, 135)

            'hodnoty
            Dim maxValue As Single = CSng(D.Value(1, 7).replace(".", ","))
            Dim maxHeight As Single = 132
            Dim barHeight As Single

            ' Only four bars here, 27 wide, at offsets 12.25/51.25 and 93.25/132.25; the maximum
            ' comes from row 1, column 7 of this block's own Data, so the two charts share a scale
            ' only if both Data objects carry the same maximum.
            barHeight = calculateBarHeight(D.Value(2, 1), maxValue, maxHeight)
            QP.drawRectangle(New ColorBack("#555555"), _x + 12.25, _y + 132 - barHeight, 27, barHeight)
            barHeight = calculateBarHeight(D.Value(2, 2), maxValue, maxHeight)
            QP.drawRectangle(New ColorBack("#DDDDDD"), _x + 51.25, _y + 132 - barHeight, 27, barHeight)
            barHeight = calculateBarHeight(D.Value(2, 3), maxValue, maxHeight)
            QP.drawRectangle(New ColorBack("#555555"), _x + 93.25, _y + 132 - barHeight, 27, barHeight)
            barHeight = calculateBarHeight(D.Value(2, 4), maxValue, maxHeight)
            QP.drawRectangle(New ColorBack("#DDDDDD"), _x + 132.25, _y + 132 - barHeight, 27, barHeight)
        End Sub

        Public Sub addBlock_MoznaUsporaEnergie05(D As Data)
            Dim block As New MoznaUsporaEnergie05
            block.init(D)
            block.Table.THeader.marginBottom = 2

            QP.calculateHeights(block)
            QP.yCurrent += 10
            QP.drawTable(block.Table)
        End Sub

        Public Sub addBlock_MoznaUsporaEnergie06(D As Data)
            Dim block As New MoznaUsporaEnergie06
            block.init(D)

            QP.calculateHeights(block)
            QP.yCurrent += 10
            QP.drawTable(block.Table)
            ' Closes the last section with footer number 8.
            addFooter(8)
        End Sub


        'private functions
        Private Sub addPage()
            ' Every page gets the same frame, and sumPages counts it for finish and finishEDU.
            QP.addPage(X_LEFT, Y_TOP, X_RIGHT, Y_BOTTOM, 60)
            sumPages += 1
            ' Unlike addPageWithHeading, the cursor starts at Y_TOP with no heading above it.
            QP.yCurrent = Y_TOP
        End Sub

        Private Sub addPageWithHeading(D As Data)
            QP.addPage(X_LEFT, Y_TOP, X_RIGHT, Y_BOTTOM, 60)
            sumPages += 1

            ' The Heading table is built from the same Data object as the block that opens the
            ' page.
            Dim block As New Heading
            block.init(D)

            QP.calculateHeights(block)
            QP.yCurrent = Y_TOP_CONTENT
            QP.drawTable(block.Table)
            ' Leaves Y_BETWEEN_HEADING_AND_HEADING (10) between the heading and the page content.
            QP.yCurrent += Y_BETWEEN_HEADING_AND_HEADING
        End Sub

        Private Sub addSignature(marginTop As Single)
            ' The cursor is saved and restored so the signature, placed at an absolute height,
            ' does not shift the flowing content.
            Dim yStorage As Single = QP.yCurrent
            QP.yCurrent = Y_TOP_CONTENT + marginTop
            ' The stamp image is placed 50 above the target row at X_LEFT + 53 = 110; for a
            ' marginTop of 245 the row is at y 275, the image at y 225, and the caption is on the
            ' row itself at margin 48.
            QP.drawImage("images/EnergetickyCertifikat/razitko.png", X_LEFT + 53, QP.yCurrent - 50)
            QP.drawParagraph(New Paragraph("Podpis a pečiatka", New TextSize(7), New AlignHorizontal("left")), 48)
            QP.yCurrent = yStorage
        End Sub

        Private Sub addFooter(page As Integer)
            ' Footer is built from a new one-row Data holding only the page number as text, for
            ' example "3".
            Dim D As New Data
            D.addRow(page.ToString)

            Dim block As New Footer
            block.init(D)

            ' Every footer is placed at y 790, 30 above Y_BOTTOM, whatever height the page content
            ' ended at.
            QP.yCurrent = 790
            QP.drawTable(block.Table)
            ' Backs up 11 to write on the footer's row; the saved y is restored before each piece,
            ' so "č.", the three slashes and "/EC" share one row at margins 3, 43, 71, 87 and 126.
            QP.yCurrent -= 11
            Dim yStorage As Single = QP.yCurrent
            QP.drawParagraph(New Paragraph("č.", New TextSize(8), New AlignHorizontal("left")), 3)
            QP.yCurrent = yStorage
            QP.drawParagraph(New Paragraph("/", New TextSize(8), New AlignHorizontal("left")), 43)
            QP.yCurrent = yStorage
            QP.drawParagraph(New Paragraph("/", New TextSize(8), New AlignHorizontal("left")), 71)
            QP.yCurrent = yStorage
            QP.drawParagraph(New Paragraph("/", New TextSize(8), New AlignHorizontal("left")), 87)
            QP.yCurrent = yStorage
            QP.drawParagraph(New Paragraph("/EC", New TextSize(8), New AlignHorizontal("left")), 126)

            ' The four parts saved by addBlock_Strana01Uvod are drawn at size 8 in boxes at x 69,
            ' 103, 131 and 147 with widths 30, 24, 12 and 35, each 4 units after the previous one,
            ' and 10.5 above the cursor so they sit on the separator row.
            Dim _x As Single = 69
            Dim _y As Single = QP.yCurrent - 10.5

            QP.drawTextBox(New TextBox(_slashedValuePart1, New TextSize(8), New AlignHorizontal("center"), New ColorFore("#000000")), _x, _y, 30, 10)
            QP.drawTextBox(New TextBox(_slashedValuePart2, New TextSize(8), New AlignHorizontal("center"), New ColorFore("#000000")), _x + 34, _y, 24, 10)
            QP.drawTextBox(New TextBox(_slashedValuePart3, New TextSize(8), New AlignHorizontal("center"), New ColorFore("#000000")), _x + 62, _y, 12, 10)
            QP.drawTextBox(New TextBox(_slashedValuePart4, New TextSize(8), New AlignHorizontal("center"), New ColorFore("#000000")), _x + 78, _y, 35, 10)
        End Sub

        ''' <summary>
        ''' Scales linearly: with valueMax 200 and "50.5" the result is 132 * 50.5 / 200 = 33.33.
        ''' The '.' is swapped for ',' before CSng, which parses using the current culture. An empty
        ''' or non-numeric string makes CSng throw InvalidCastException, and a valueMax of 0 gives
        ''' Infinity or NaN because Single division does not throw.
        ''' </summary>
        Private Function calculateBarHeight(valueStr As String, valueMax As Single, heightMax As Single)
            Dim value As Single = CSng(valueStr.Replace(".", ","))
            Return heightMax * value / valueMax
        End Function

    End Class
End Namespace
