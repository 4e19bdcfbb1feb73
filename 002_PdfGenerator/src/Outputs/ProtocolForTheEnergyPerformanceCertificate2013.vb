' Lays out a multi-page PDF protocol for a building energy performance certificate on a
' QPInterface drawing surface, one block of data at a time. The caller first hands over QP and the
' output settings through begin, may set an evidence number with setEvidNo, then calls the
' addBlock methods in document order, and ends with finish and finishEDU. Body blocks flow down
' the page. Each one advances QP.yCurrent, has QP measure its paragraphs and table, and calls
' addPage when the next piece would pass the bottom margin. The closing summary blocks instead
' draw at fixed pixel coordinates on pages opened by addPageFinal. Private flags carry state
' between calls, so a skipped empty part also suppresses its paired requirement block, and the
' section B heading page is emitted only once.
Imports PdfGenerator

Namespace PdfGenerator.Outputs
''' <summary>
''' Implements only begin, finish and finishEDU from IOutput. The many addBlock methods are extra
''' public members that the caller must invoke itself, in page order, because every block draws at
''' the shared QP.yCurrent left by the block before it.
''' </summary>
Public Class ProtocolForTheEnergyPerformanceCertificate2013
    Implements IOutput

    ''' <summary>
    ''' X_LEFT and X_RIGHT go to QP.addPage as the horizontal content bounds, giving a content width
    ''' of 481. X_LEFT is also reused as the pixel x of the outer shadow rectangles in the summary
    ''' blocks.
    ''' </summary>
    Const X_LEFT As Single = 57 'odpovída levému okraji tabulky u protokolů (8. 4. 2014)
    Const X_RIGHT As Single = 57 + 481 'odpovída pravému okraji tabulky u protokolů (8. 4. 2014)
    ''' <summary>
    ''' Y_TOP and Y_TOP_CONTENT are both passed to QP.addPage. addPage draws the grey running header
    ''' first and then forces yCurrent to Y_TOP_CONTENT, so body content always starts at 60
    ''' whatever height the header took.
    ''' </summary>
    Const Y_TOP As Single = 37.4 'odpovída horní "páse" před začátkem textu a tabulek  
    Const Y_TOP_CONTENT As Single = 60.0 'vrchní okraj kontentu
    ''' <summary>
    ''' Passed to QP.addPage as the page bottom. The body blocks' break checks read QP.yBottom, not
    ''' this constant directly.
    ''' </summary>
    Const Y_BOTTOM As Single = 800.0 'spodní pás pro bezpečná místa pod okraji kontentu (čistě teoretická hodnota) 

    ''' <summary>
    ''' Used in three ways below. It is the left indent of note paragraphs drawn beside their label,
    ''' the safety margin subtracted from QP.yBottom in most page-break checks, and a vertical gap
    ''' in addBlock_UcelZpracovaniPrukazu.
    ''' </summary>
    Const X_BEFORE_NOTE As Single = 30 'pokud zasahuje poznámka přes okraje ... ?? (8. 4. 2014)
    ''' <summary>
    ''' Added to yCurrent at the start of most flowing blocks, before the page-break test, so the
    ''' test already counts this gap.
    ''' </summary>
    Const Y_BEFORE_BLOCK As Single = 20 'nevím, asi vzdálenost mezi bloky nad sebou (8. 4. 2014)
    Const Y_BETWEEN_HEADING_AND_HEADING As Single = 10 'mezera mel nadpis a další blokem (8. 4. 2014)
    Const Y_BETWEEN_HEADING_AND_TABLE As Single = 10 'mezera mezi nadpisem a tabulkou, mezi textem a tabulkou (8. 4. 2014)
    Const Y_BETWEEN_TABLE_AND_NOTE As Single = 8 'mezera mezi tabulkou a poznámkou (8. 4. 2014)

    ''' <summary>
    ''' Replaced by the instance given to begin. Every drawing call and every page count below goes
    ''' through this one object.
    ''' </summary>
    Dim QP As New QPInterface
    Dim filePathOutput As String
    ''' <summary>
    ''' Only finishEDU reads isEDU. withoutEmptyBlocks switches on the isBlockEmpty checks in the
    ''' optional blocks.
    ''' </summary>
    Dim isEDU As Boolean = False
    Dim withoutEmptyBlocks As Boolean = False
    ''' <summary>
    ''' An empty string means no number. The page header and the title block test against
    ''' String.Empty and leave the number out.
    ''' </summary>
    Dim evidNo As String = String.Empty
    ''' <summary>
    ''' Both addPage and addPageFinal increment it. finishEDU loops over 1 to sumPages, so the EDU
    ''' marking reaches exactly the pages this instance opened.
    ''' </summary>
    Dim sumPages As Integer = 0 'hack - vysledny pocet stran zpracovani (soucet stran spravnych i chybovych protokolu)


    '-------------------------------------------------------------------------------<<<<<<<<<<<<<<<<<<<<<-----------------------------------------------
    'začíná tato metoda
    '
    '
    '-------------------------------------------------------------------------------<<<<<<<<<<<<<<<<<<<<<----------------------------------------------------------------
    Sub begin(
            ByVal __QP As QPInterface,
            ByVal __filePathOutput As String,
            ByVal __isEDU As Boolean,
            ByVal __withoutEmptyBlocks As Boolean) Implements IOutput.begin

        ' Only stores the settings and draws nothing. It must run before any addBlock call,
        ' because those write through QP and addBlock_KonecPodilEnergonositeluNaDodaneEnergii
        ' builds a file path from filePathOutput.
        QP = __QP
        filePathOutput = __filePathOutput
        isEDU = __isEDU
        withoutEmptyBlocks = __withoutEmptyBlocks

    End Sub

    '
    Sub setEvidNo(ByVal __evidNo As String)
        ' The header text is built inside addPage, so only pages opened after this call carry the
        ' number. Call it before the first page-opening block.
        evidNo = __evidNo
    End Sub

    '
    Sub finish() Implements IOutput.finish

        ' Numbers pages 1 through countPages − 2, so the last two pages get no number. For
        ' example, with countPages = 7, pages 1 to 5 receive "page 1 / 7" up to "page 5 / 7". An
        ' output of two pages or fewer gets no numbers, since the loop's upper bound is then below
        ' 1.
        For c = 1 To QP.countPages - 2
            QP.selectPage(c)
            ' Resets the cursor to the page's top band, so the grey right-aligned number lands on
            ' the same line as the left-aligned header that addPage drew there.
            QP.yCurrent = QP.yTop

            ' The trailing 0 is the same second argument every drawParagraph call in this class
            ' passes.
            QP.drawParagraph(
                New Contents.Paragraph("page " & c.ToString & " / " & QP.countPages.ToString,
                                       New Properties.TextSize(9),
                                       New Properties.AlignHorizontal("right"),
                                       New Properties.ColorFore("#A0A0A0")),
                0)
        Next c ' page

    End Sub

    '
    Sub finishEDU() Implements IOutput.finishEDU

        ' Without the EDU flag this method does nothing, so calling it for every run is harmless.
        If isEDU Then

            ' Loops over sumPages rather than QP.countPages, so it marks the pages this class
            ' opened and no others.
            For iPage = 1 To sumPages

                QP.selectPage(iPage)

                ' A 17-wide red bar at x 16 with a thin full-height red rule at x 24.5. The
                ' vertical white text drawn next is placed over the bar with the same x and the
                ' same 380/17 extent, rotated.
                QP.drawRectangle(New Properties.ColorBack("#c82a2a"), 16.0, 191.3, 17.0, 380.0)
                QP.drawRectangle(New Properties.ColorBack("#c82a2a"), 24.5, 0.0, 0.5, 900)
                QP.drawParagraphVertical(New Contents.ParagraphVertical("Vygenerováno výhradně pro nekomerční použití ve školství programem Energie 2013 EDU.",
                                                                 New Properties.TextSize(9),
                                                                 New Properties.AlignHorizontal("center"),
                                                                 New Properties.ColorFore("#FFFFFF")),
                                         16.0, 571.3, 380.0, 17.0)
                ' Applied last on each page, after the bar and the vertical notice.
                QP.drawWaterMark("EDU")

            Next

        End If

    End Sub


    '-------------------------------------------------------------------------------<<<<<<<<<<<<<<<<<<<<<------------------------------------------------------------------
    ' tělo protokolu
    '
    '-------------------------------------------------------------------------------<<<<<<<<<<<<<<<<<<<<<------------------------------------------------------------------

    Sub addBlock_UcelZpracovaniPrukazu(D As Dataa.Data)

        ' Opens the protocol. It starts a fresh page before drawing, so the first call that opens
        ' a page must come after begin and setEvidNo.
        Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.UcelZpracovaniPrukazu
        block.init(D)

        addPage()

        ' Runs before anything is drawn, so the paragraph and table sizes used below belong to
        ' this block's content.
        QP.calculateHeights(block)
        QP.yCurrent += Y_BEFORE_BLOCK

        QP.drawParagraph(block.Paragraphs(0), 0)
        ' The second paragraph sits 30 below the first, reusing X_BEFORE_NOTE as a vertical
        ' distance here.
        QP.yCurrent += X_BEFORE_NOTE
        ' There is no page-break check in this block. It relies on being first on its new page.
        QP.drawParagraph(block.Paragraphs(1), 0)

        QP.yCurrent += 10
        QP.drawTable(block.Table)

    End Sub


    '
    Sub addBlock_IdentifikacniUdajeBudovy(D As Dataa.Data)

        ' Continues on the current page directly under the previous block, with no page-break
        ' test. It assumes it follows addBlock_UcelZpracovaniPrukazu on the page that block
        ' opened.
        Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.IdentifikacniUdajeBudovy
        block.init(D)

        QP.calculateHeights(block)
        QP.yCurrent += Y_BEFORE_BLOCK

        QP.drawParagraph(block.Paragraphs(0), 0)
        QP.yCurrent += 10
        QP.drawTable(block.Table)

    End Sub

    '
    Sub addBlock_TypBudovy(D As Dataa.Data)

        ' A table-only block with no heading paragraph and no break check. It is placed
        ' Y_BEFORE_BLOCK under whatever precedes it.
        Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.TypBudovy
        block.init(D)

        QP.calculateHeights(block)
        QP.yCurrent += Y_BEFORE_BLOCK

        QP.drawTable(block.Table)

    End Sub

    '
    Sub addBlock_GeometrickeCharakteristikyBudovy(D As Dataa.Data)

        ' Always starts a new page and draws its table right at Y_TOP_CONTENT with no leading gap,
        ' unlike the blocks that add Y_BEFORE_BLOCK first.
        Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.GeometrickeCharakteristikyBudovy
        block.init(D)

        addPage()

        QP.calculateHeights(block)
        QP.drawTable(block.Table)

    End Sub

    '
    Sub addBlock_DruhyEnergieUzivaneVBudove(D As Dataa.Data)

        ' Like addBlock_TypBudovy, a table with no heading and no page-break test.
        Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.DruhyEnergieUzivaneVBudove
        block.init(D)

        QP.calculateHeights(block)
        QP.yCurrent += Y_BEFORE_BLOCK

        QP.drawTable(block.Table)

    End Sub

    '
    Sub addBlock_DruhyEnergieDodavaneMimoBudovu(D As Dataa.Data)

        Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.DruhyEnergieDodavaneMimoBudovu
        block.init(D)

        QP.calculateHeights(block)
        QP.yCurrent += Y_BEFORE_BLOCK

        QP.drawTable(block.Table)

    End Sub

    '
    Sub addBlock_A1PozadavkyNaSoucinitelProstupuTepla(D As Dataa.Data)

        ' The note paragraph (index 4) is indented by X_BEFORE_NOTE before heights are computed,
        ' so its measured height reflects the narrower line. The block starts on a new page with
        ' three stacked paragraphs 10 apart, then the table.
        Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.A1PozadavkyNaSoucinitelProstupuTepla
        block.init(D)
        block.Paragraphs(4).marginLeft = X_BEFORE_NOTE
        addPage()
        QP.calculateHeights(block)
        QP.drawParagraph(block.Paragraphs(0), 0)
        QP.yCurrent += 10
        QP.drawParagraph(block.Paragraphs(1), 0)
        QP.yCurrent += 10
        QP.drawParagraph(block.Paragraphs(2), 0)
        QP.yCurrent += 10
        QP.drawTable(block.Table)

        ' From here paragraphs 3 and 4 share one starting line: 3 is drawn, the cursor is moved
        ' back up by its height, and 4 is drawn at the same y but indented 30 to the right. The
        ' label and the note thus sit side by side.
        QP.yCurrent += Y_BETWEEN_TABLE_AND_NOTE

        ' Only the indented note's height is tested, against a margin of 15 rather than
        ' X_BEFORE_NOTE. A taller label in paragraph 3 is not counted.
        If QP.yCurrent + block.Paragraphs(4).getHeight > QP.yBottom - 15 Then
            addPage()
        End If

        QP.drawParagraph(block.Paragraphs(3), 0)
        ' Without this rewind the note would start below the label instead of beside it. After
        ' paragraph 4 the cursor ends where paragraph 4 finished.
        QP.yCurrent -= block.Paragraphs(3).getHeight
        QP.drawParagraph(block.Paragraphs(4), 0)

    End Sub


    '
    Sub addBlock_A2PozadavkyNaPrumernySoucinitelProstupuTeplaZona(D As Dataa.Data)

        Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.A2PozadavkyNaPrumernySoucinitelProstupuTeplaZona
        block.init(D)

        QP.calculateHeights(block)
        QP.yCurrent += Y_BEFORE_BLOCK

        ' Breaks before the heading when heading, gap and the table's heightMin would not fit
        ' above yBottom − 30. For example, with yCurrent 620 after the gap, heading 15 and
        ' heightMin 40, the total is 620 + 15 + 10 + 40 = 685, which fits a bottom of 800 (limit
        ' 770). Only heightMin is reserved, so this keeps the heading with at least the table's
        ' start rather than the whole table.
        If QP.yCurrent + block.Paragraphs(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + block.Table.heightMin > QP.yBottom - X_BEFORE_NOTE Then
            addPage()
        End If

        QP.drawParagraph(block.Paragraphs(0), 0)
        QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE
        QP.drawTable(block.Table)

    End Sub

    '
    Sub addBlock_A2PozadavkyNaPrumernySoucinitelProstupuTeplaBudova(D As Dataa.Data)

        Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.A2PozadavkyNaPrumernySoucinitelProstupuTeplaBudova
        block.init(D)
        ' The table comes first and the label/note pair follows, so the break test below counts
        ' heightAll plus the note and keeps the whole block together.
        block.Paragraphs(1).marginLeft = X_BEFORE_NOTE
        QP.calculateHeights(block)
        QP.yCurrent += Y_BEFORE_BLOCK

        ' For example, yCurrent 700, table 60, gap 8 and note 20 give 788. That exceeds 770 when
        ' yBottom is 800, so the table moves to a new page instead of being split from its note.
        If QP.yCurrent + block.Table.heightAll + Y_BETWEEN_TABLE_AND_NOTE + block.Paragraphs(1).getHeight > QP.yBottom - X_BEFORE_NOTE Then
            addPage()
        End If

        QP.drawTable(block.Table)
        ' The literal 8 matches Y_BETWEEN_TABLE_AND_NOTE.
        QP.yCurrent += 8
        QP.drawParagraph(block.Paragraphs(0), 0)
        ' The same side-by-side trick as the A1 block: the label in paragraph 0 and the indented
        ' note in paragraph 1 start at one y.
        QP.yCurrent -= block.Paragraphs(0).getHeight
        QP.drawParagraph(block.Paragraphs(1), 0)

    End Sub

    ''' <summary>
    ''' Draws only the section B heading, always on a new page. It sets _withBTechnickeSystemy so
    ''' the B blocks call it at most once per instance, whichever B block comes first.
    ''' </summary>
    Private Sub addBlock_BTechnickeSystemy(D As Dataa.Data)

        Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.BTechnickeSystemy
        block.init(D)
        _withBTechnickeSystemy = True

        addPage()

        QP.calculateHeights(block)
        ' The block's data D is that of the calling B block, passed on unchanged.
        QP.drawParagraph(block.Paragraphs(0), 0)

    End Sub

    '
    Sub addBlock_B1AVytapeni(D As Dataa.Data)

        ' When empty blocks are to be dropped and this block has no real data, nothing is drawn
        ' and _withoutB1 is set. addBlock_B1BPozadavkyNaUcinnostTechnickehoSystemuKVytapeni then
        ' skips too, so this method must run before that one.
        If withoutEmptyBlocks And isBlockEmpty(D) Then
            _withoutB1 = True
            Return
        End If

        ' The section B heading page is produced lazily by the first B block that is actually
        ' drawn. If every B block is skipped as empty, no section B page appears at all.
        If Not _withBTechnickeSystemy Then
            addBlock_BTechnickeSystemy(D)
        End If

        Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.B1AVytapeni
        block.init(D)
        block.Paragraphs(2).marginLeft = X_BEFORE_NOTE

        QP.calculateHeights(block)
        QP.yCurrent += Y_BEFORE_BLOCK

        ' Unlike the other B blocks, there is no page-break test before the heading. Only the note
        ' after the table is checked.
        QP.drawParagraph(block.Paragraphs(0), 0)
        QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE
        QP.drawTable(block.Table)
        QP.yCurrent += Y_BETWEEN_TABLE_AND_NOTE

        ' Same rule as in A1: only the indented note (index 2) is measured against yBottom − 15
        ' before the label/note pair is drawn side by side.
        If QP.yCurrent + block.Paragraphs(2).getHeight > QP.yBottom - 15 Then
            addPage()
        End If

        QP.drawParagraph(block.Paragraphs(1), 0)
        QP.yCurrent -= block.Paragraphs(1).getHeight
        QP.drawParagraph(block.Paragraphs(2), 0)

    End Sub

    ''' <summary>
    ''' These flags live for the whole instance and are never reset, so one instance is meant for a
    ''' single protocol. _withoutB1 to _withoutB6 record which A-parts were skipped as empty. Only
    ''' B1, B2, B4 and B5 have a follow-up method below that reads its flag.
    ''' </summary>
    Private _withBTechnickeSystemy As Boolean = False
    Private _withoutB1 As Boolean = False
    Private _withoutB2 As Boolean = False
    Private _withoutB3 As Boolean = False
    Private _withoutB4 As Boolean = False
    Private _withoutB5 As Boolean = False
    Private _withoutB6 As Boolean = False

    'přidáno 16. 5. 2014
    Sub addBlock_B1BPozadavkyNaUcinnostTechnickehoSystemuKVytapeni(D As Dataa.Data)

        ' Skipped whenever addBlock_B1AVytapeni dropped its empty block earlier on this instance.
        ' The flag is False by default, so calling this alone still draws.
        If Not _withoutB1 Then

            Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.B1BPozadavkyNaUcinnostTechnickehoSystemuKVytapeni
            block.init(D)
            block.Paragraphs(2).marginLeft = X_BEFORE_NOTE

            QP.calculateHeights(block)
            QP.yCurrent += Y_BEFORE_BLOCK

            ' Reserves room for the whole block: heading, gap, full table height, gap and the
            ' indented note. Heading, table and note therefore always start on the same page.
            If QP.yCurrent + block.Paragraphs(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + block.Table.heightAll + Y_BETWEEN_TABLE_AND_NOTE + block.Paragraphs(2).getHeight > QP.yBottom - X_BEFORE_NOTE Then
                addPage()
            End If

            QP.drawParagraph(block.Paragraphs(0), 0)
            QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE
            QP.drawTable(block.Table)
            QP.yCurrent += Y_BETWEEN_TABLE_AND_NOTE
            ' Label in paragraph 1 and indented note in paragraph 2 share one line, via the rewind
            ' that follows.
            QP.drawParagraph(block.Paragraphs(1), 0)
            QP.yCurrent -= block.Paragraphs(1).getHeight
            QP.drawParagraph(block.Paragraphs(2), 0)

        End If

    End Sub

    '
    Sub addBlock_B2AChlazeni(D As Dataa.Data)

        ' The same empty-block rule as B1: it sets _withoutB2 for
        ' addBlock_B2BPozadavkyNaUcinnostTechnickehoSystemuChlazeni and returns before the section
        ' B heading could be triggered.
        If withoutEmptyBlocks And isBlockEmpty(D) Then
            _withoutB2 = True
            Return
        End If

        If Not _withBTechnickeSystemy Then
            addBlock_BTechnickeSystemy(D)
        End If

        Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.B2AChlazeni
        block.init(D)

        QP.calculateHeights(block)
        QP.yCurrent += Y_BEFORE_BLOCK

        ' Uses heightMin, so only the heading and the table's minimum height must fit. This block
        ' has no trailing note.
        If QP.yCurrent + block.Paragraphs(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + block.Table.heightMin > QP.yBottom - X_BEFORE_NOTE Then
            addPage()
        End If

        QP.drawParagraph(block.Paragraphs(0), 0)
        QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE
        QP.drawTable(block.Table)

    End Sub

    'přidáno 16. 5. 2014
    Sub addBlock_B2BPozadavkyNaUcinnostTechnickehoSystemuChlazeni(D As Dataa.Data)

        ' Depends on addBlock_B2AChlazeni having run earlier when it should be suppressed.
        If Not _withoutB2 Then

            Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.B2BPozadavkyNaUcinnostTechnickehoSystemuChlazeni
            block.init(D)
            block.Paragraphs(2).marginLeft = X_BEFORE_NOTE

            QP.calculateHeights(block)
            QP.yCurrent += Y_BEFORE_BLOCK

            ' The same whole-block reservation as the B1 requirement block: heading, full table
            ' and note must all fit above yBottom − 30.
            If QP.yCurrent + block.Paragraphs(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + block.Table.heightAll + Y_BETWEEN_TABLE_AND_NOTE + block.Paragraphs(2).getHeight > QP.yBottom - X_BEFORE_NOTE Then
                addPage()
            End If

            QP.drawParagraph(block.Paragraphs(0), 0)
            QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE
            QP.drawTable(block.Table)
            QP.yCurrent += Y_BETWEEN_TABLE_AND_NOTE
            QP.drawParagraph(block.Paragraphs(1), 0)
            QP.yCurrent -= block.Paragraphs(1).getHeight
            QP.drawParagraph(block.Paragraphs(2), 0)

        End If

    End Sub

    '
    Sub addBlock_B3Vetrani(D As Dataa.Data)

        ' Sets _withoutB3 and returns on empty data. No B3 follow-up method in this class reads
        ' that flag.
        If withoutEmptyBlocks And isBlockEmpty(D) Then
            _withoutB3 = True
            Return
        End If

        If Not _withBTechnickeSystemy Then
            addBlock_BTechnickeSystemy(D)
        End If

        Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.B3Vetrani
        block.init(D)

        QP.calculateHeights(block)
        QP.yCurrent += Y_BEFORE_BLOCK

        ' The break test keeps the heading together with at least the table's heightMin.
        If QP.yCurrent + block.Paragraphs(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + block.Table.heightMin > QP.yBottom - X_BEFORE_NOTE Then
            addPage()
        End If

        QP.drawParagraph(block.Paragraphs(0), 0)
        QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE
        QP.drawTable(block.Table)

    End Sub

    '
    Sub addBlock_B4UpravaVlhkostiVzduchuVlhceni(D As Dataa.Data)

        ' Sets _withoutB4 on empty data, which makes addBlock_B4UpravaVlhkostiVzduchuOdvlhceni
        ' draw nothing afterwards.
        If withoutEmptyBlocks And isBlockEmpty(D) Then
            _withoutB4 = True
            Return
        End If

        If Not _withBTechnickeSystemy Then
            addBlock_BTechnickeSystemy(D)
        End If

        Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.B4UpravaVlhkostiVzduchuVlhceni
        block.init(D)

        QP.calculateHeights(block)
        QP.yCurrent += Y_BEFORE_BLOCK

        ' The same heading-plus-heightMin test used by the other B part blocks.
        If QP.yCurrent + block.Paragraphs(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + block.Table.heightMin > QP.yBottom - X_BEFORE_NOTE Then
            addPage()
        End If

        QP.drawParagraph(block.Paragraphs(0), 0)
        QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE
        QP.drawTable(block.Table)

    End Sub

    Sub addBlock_B4UpravaVlhkostiVzduchuOdvlhceni(D As Dataa.Data)

        ' The dehumidification table belongs to the B4 humidification block. It is dropped
        ' whenever that block was skipped as empty, and it has no heading of its own.
        If Not _withoutB4 Then

            Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.B4UpravaVlhkostiVzduchuOdvlhceni
            block.init(D)

            QP.calculateHeights(block)
            QP.yCurrent += Y_BEFORE_BLOCK

            ' There is no heading here, so only the table's heightMin is reserved.
            If QP.yCurrent + block.Table.heightMin > QP.yBottom - X_BEFORE_NOTE Then
                addPage()
            End If

            QP.drawTable(block.Table)

        End If

    End Sub

    '
    Sub addBlock_B5APripravaTepleVody(D As Dataa.Data)

        ' Sets _withoutB5 on empty data for the following hot-water requirement block.
        If withoutEmptyBlocks And isBlockEmpty(D) Then
            _withoutB5 = True
            Return
        End If

        If Not _withBTechnickeSystemy Then
            addBlock_BTechnickeSystemy(D)
        End If

        Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.B5APripravaTepleVody
        block.init(D)
        ' Index 2 is the note paragraph, indented so it can sit beside the label in paragraph 1.
        block.Paragraphs(2).marginLeft = X_BEFORE_NOTE

        QP.calculateHeights(block)
        QP.yCurrent += Y_BEFORE_BLOCK

        ' The first test keeps heading and table start together. A second test further down moves
        ' only the label/note pair to a new page if the note does not fit.
        If QP.yCurrent + block.Paragraphs(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + block.Table.heightMin > QP.yBottom - X_BEFORE_NOTE Then
            addPage()
        End If

        QP.drawParagraph(block.Paragraphs(0), 0)
        QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE
        QP.drawTable(block.Table)

        QP.yCurrent += Y_BETWEEN_TABLE_AND_NOTE

        ' Only the note height is checked, against a margin of 15, matching the B1 and A1 blocks.
        If QP.yCurrent + block.Paragraphs(2).getHeight > QP.yBottom - 15 Then
            addPage()
        End If

        QP.drawParagraph(block.Paragraphs(1), 0)
        QP.yCurrent -= block.Paragraphs(1).getHeight
        QP.drawParagraph(block.Paragraphs(2), 0)

    End Sub

    '
    Sub addBlock_B5BPozadavkyNaUcinnostTechnickehoSystemuKPripraveTepleVody(D As Dataa.Data)

        ' Suppressed when addBlock_B5APripravaTepleVody skipped its empty block earlier on this
        ' instance.
        If Not _withoutB5 Then

            Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.B5BPozadavkyNaUcinnostTechnickehoSystemuKPripraveTepleVody
            block.init(D)
            block.Paragraphs(2).marginLeft = X_BEFORE_NOTE

            QP.calculateHeights(block)
            QP.yCurrent += Y_BEFORE_BLOCK

            ' Reserves the full heading, table and note height, as in the other requirement
            ' blocks.
            If QP.yCurrent + block.Paragraphs(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + block.Table.heightAll + Y_BETWEEN_TABLE_AND_NOTE + block.Paragraphs(2).getHeight > QP.yBottom - X_BEFORE_NOTE Then
                addPage()
            End If

            QP.drawParagraph(block.Paragraphs(0), 0)
            QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE
            QP.drawTable(block.Table)
            QP.yCurrent += Y_BETWEEN_TABLE_AND_NOTE
            QP.drawParagraph(block.Paragraphs(1), 0)
            QP.yCurrent -= block.Paragraphs(1).getHeight
            QP.drawParagraph(block.Paragraphs(2), 0)

        End If

    End Sub

    '
    Sub addBlock_B6Osvetleni(D As Dataa.Data)

        ' Sets _withoutB6 and returns on empty data. No later method reads it.
        If withoutEmptyBlocks And isBlockEmpty(D) Then
            _withoutB6 = True
            Return
        End If

        If Not _withBTechnickeSystemy Then
            addBlock_BTechnickeSystemy(D)
        End If

        Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.B6Osvetleni
        block.init(D)

        QP.calculateHeights(block)
        QP.yCurrent += Y_BEFORE_BLOCK

        ' Keeps the heading with at least the table's heightMin on one page.
        If QP.yCurrent + block.Paragraphs(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + block.Table.heightMin > QP.yBottom - X_BEFORE_NOTE Then
            addPage()
        End If

        QP.drawParagraph(block.Paragraphs(0), 0)
        QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE
        QP.drawTable(block.Table)

    End Sub

    '
    Sub addBlock_ASeznamUvazovanychZonADilciDodaneEnergieVBudove(D As Dataa.Data)

        ' Starts a new page with two stacked paragraphs 10 apart before the table. There is no
        ' break test, since the block opens its own page.
        Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.ASeznamUvazovanychZonADilciDodaneEnergieVBudove
        block.init(D)

        addPage()
        QP.calculateHeights(block)

        QP.drawParagraph(block.Paragraphs(0), 0)
        QP.yCurrent += 10
        QP.drawParagraph(block.Paragraphs(1), 0)
        QP.yCurrent += 10

        QP.drawTable(block.Table)

    End Sub

    '
    Sub addBlock_BDilciDodaneEnergie(D As Dataa.Data)

        Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.BDilciDodaneEnergie
        block.init(D)

        QP.calculateHeights(block)
        QP.yCurrent += Y_BEFORE_BLOCK

        ' From here on the blocks reserve heading, gap and the table's full heightAll. Such a
        ' table is moved whole to a new page rather than started near the bottom.
        If QP.yCurrent + block.Paragraphs(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + block.Table.heightAll > QP.yBottom - X_BEFORE_NOTE Then
            addPage()
        End If

        QP.drawParagraph(block.Paragraphs(0), 0)
        QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE
        QP.drawTable(block.Table)

    End Sub

    '
    Sub addBlock_CVyrobnaEnergieUmistenaVBudove(D As Dataa.Data)

        Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.CVyrobnaEnergieUmistenaVBudove
        block.init(D)

        QP.calculateHeights(block)
        QP.yCurrent += Y_BEFORE_BLOCK

        ' The same whole-table rule: heading, gap and heightAll must fit above yBottom − 30,
        ' otherwise a new page is added first.
        If QP.yCurrent + block.Paragraphs(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + block.Table.heightAll > QP.yBottom - X_BEFORE_NOTE Then
            addPage()
        End If

        QP.drawParagraph(block.Paragraphs(0), 0)
        QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE
        QP.drawTable(block.Table)

    End Sub


    '
    Sub addBlock_DRozdeleniDilcichDodanychEnergii(D As Dataa.Data)

        Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.DRozdeleniDilcichDodanychEnergii
        block.init(D)

        QP.calculateHeights(block)
        QP.yCurrent += Y_BEFORE_BLOCK

        ' The same test with the table's full height.
        If QP.yCurrent + block.Paragraphs(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + block.Table.heightAll > QP.yBottom - X_BEFORE_NOTE Then
            addPage()
        End If

        QP.drawParagraph(block.Paragraphs(0), 0)
        QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE
        QP.drawTable(block.Table)

    End Sub

    '
    Sub addBlock_EPozadavekNaCelkovouDodanouEnergii(D As Dataa.Data)

        Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.EPozadavekNaCelkovouDodanouEnergii
        block.init(D)

        QP.calculateHeights(block)
        QP.yCurrent += Y_BEFORE_BLOCK

        ' The same test with the table's full height.
        If QP.yCurrent + block.Paragraphs(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + block.Table.heightAll > QP.yBottom - X_BEFORE_NOTE Then
            addPage()
        End If

        QP.drawParagraph(block.Paragraphs(0), 0)
        QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE
        QP.drawTable(block.Table)

    End Sub
    '
    Sub addBlock_FPozadavekNaNeobnovitelnouPrimarniEnergii(D As Dataa.Data)

        Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.FPozadavekNaNeobnovitelnouPrimarniEnergii
        block.init(D)

        QP.calculateHeights(block)
        QP.yCurrent += Y_BEFORE_BLOCK

        ' The same test with the table's full height.
        If QP.yCurrent + block.Paragraphs(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + block.Table.heightAll > QP.yBottom - X_BEFORE_NOTE Then
            addPage()
        End If

        QP.drawParagraph(block.Paragraphs(0), 0)
        QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE
        QP.drawTable(block.Table)

    End Sub

    '
    Sub addBlock_GPrimarniEnergieHodnoceneBudovy(D As Dataa.Data)

        Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.GPrimarniEnergieHodnoceneBudovy
        block.init(D)

        QP.calculateHeights(block)
        QP.yCurrent += Y_BEFORE_BLOCK

        ' The same test with the table's full height.
        If QP.yCurrent + block.Paragraphs(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + block.Table.heightAll > QP.yBottom - X_BEFORE_NOTE Then
            addPage()
        End If

        QP.drawParagraph(block.Paragraphs(0), 0)
        QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE
        QP.drawTable(block.Table)

    End Sub

    '
    Sub addBlock_HHodnotyProVytvoreniHranicKlasifikacnichTrid(D As Dataa.Data)

        Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.HHodnotyProVytvoreniHranicKlasifikacnichTrid
        block.init(D)

        QP.calculateHeights(block)
        QP.yCurrent += Y_BEFORE_BLOCK

        ' The same test with the table's full height.
        If QP.yCurrent + block.Paragraphs(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + block.Table.heightAll > QP.yBottom - X_BEFORE_NOTE Then
            addPage()
        End If

        QP.drawParagraph(block.Paragraphs(0), 0)
        QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE
        QP.drawTable(block.Table)

    End Sub

    '
    Sub addBlock_AnalyzaProveditelnosti(D As Dataa.Data)

        ' Opens its own page, then the heading, a Y_BETWEEN_HEADING_AND_HEADING gap and the table.
        ' There is no break test.
        Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.AnalyzaProveditelnosti
        block.init(D)

        addPage()
        QP.calculateHeights(block)

        QP.drawParagraph(block.Paragraphs(0), 0)
        QP.yCurrent += Y_BETWEEN_HEADING_AND_HEADING
        QP.drawTable(block.Table)

    End Sub

    ''' <summary>
    ''' Set when the recommended-measures block is skipped as empty.
    ''' addBlock_PosouzeniVhodnostiOpatreni reads it to skip its page too.
    ''' </summary>
    Private _withoutDoporucenaOpatreni As Boolean = False

    Sub addBlock_DoporucenaOpatreni(D As Dataa.Data)

        ' Returns before addPage, so an empty block costs no page and the evaluation block that
        ' follows is suppressed.
        If withoutEmptyBlocks And isBlockEmpty(D) Then
            _withoutDoporucenaOpatreni = True
            Return
        End If

        Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.DoporucenaOpatreni
        block.init(D)

        addPage()
        QP.calculateHeights(block)

        QP.drawParagraph(block.Paragraphs(0), 0)
        QP.yCurrent += Y_BETWEEN_HEADING_AND_HEADING
        QP.drawTable(block.Table)

    End Sub

    '
    Sub addBlock_PosouzeniVhodnostiOpatreni(D As Dataa.Data)

        ' Runs only when addBlock_DoporucenaOpatreni drew its block, which it must therefore
        ' precede. A suppressed call adds no page.
        If Not _withoutDoporucenaOpatreni Then

            Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.PosouzeniVhodnostiOpatreni
            block.init(D)

            addPage()
            QP.calculateHeights(block)

            QP.drawTable(block.Table)

        End If

    End Sub

    '
    Sub addBlock_ZaverecneHodnoceniEnergetickehoSpecialisty(D As Dataa.Data)

        ' Always opens a new page. The three blocks called after it continue on that page with
        ' fixed 15/10 gaps and no break tests.
        Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.ZaverecneHodnoceniEnergetickehoSpecialisty
        block.init(D)

        addPage()
        QP.calculateHeights(block)

        QP.drawParagraph(block.Paragraphs(0), 0)
        QP.yCurrent += Y_BETWEEN_HEADING_AND_HEADING
        QP.drawTable(block.Table)

    End Sub

    '
    Sub addBlock_IdentifikacniUdajeEnergetickehoSpecialisty(D As Dataa.Data)

        Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.IdentifikacniUdajeEnergetickehoSpecialisty
        block.init(D)

        QP.calculateHeights(block)
        ' A fixed 15 gap instead of Y_BEFORE_BLOCK, followed by heading, 10 and table.
        QP.yCurrent += 15
        QP.drawParagraph(block.Paragraphs(0), 0)
        QP.yCurrent += 10
        QP.drawTable(block.Table)

    End Sub

    '
    Sub addBlock_DatumVypracovaniPrukazu(D As Dataa.Data)

        Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.DatumVypracovaniPrukazu
        block.init(D)

        ' Draws its heading and table, then draws the information-source table with the same data
        ' D, so addBlock_ZdrojInformaci needs no separate call here.
        QP.calculateHeights(block)
        QP.yCurrent += 15
        QP.drawParagraph(block.Paragraphs(0), 0)
        QP.yCurrent += 10
        QP.drawTable(block.Table)

        addBlock_ZdrojInformaci(D)

    End Sub

    '
    Sub addBlock_ZdrojInformaci(D As Dataa.Data)

        Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.ZdrojInformaci
        block.init(D)

        QP.calculateHeights(block)
        ' A table-only block with a fixed 15 gap above it and no page-break test.
        QP.yCurrent += 15
        QP.drawTable(block.Table)

    End Sub

    '
    Sub addBlock_Poznamky(D As Dataa.Data)

        Dim block As New Blocks.ProtocolForTheEnergyPerformanceCertificate2013.Poznamky
        block.init(D)

        ' The same heading-plus-table pattern with fixed gaps as the two blocks above. It
        ' continues on whatever page is current.
        QP.calculateHeights(block)
        QP.yCurrent += 15
        QP.drawParagraph(block.Paragraphs(0), 0)
        QP.yCurrent += 10
        QP.drawTable(block.Table)

    End Sub

    '
    Sub addBlock_KonecUvod(D As Dataa.Data)

        ' addPageFinal opens the first summary page without the running header and without
        ' resetting yCurrent. Everything below is placed by absolute pixel coordinates, not by the
        ' flowing cursor. addBlock_KonecEnergetickaNarocnostBudovy is drawn onto this same page
        ' afterwards, below y 387.
        addPageFinal()

        '
        ' horní B-cko
        '
        QP.drawRectanglePx(New Properties.ColorBack("#5C5C5C"), X_LEFT, 69, 680, 311)
        ' Each framed box is drawn as a darker rectangle with a lighter one inset by 4 px on each
        ' side, giving a shadow frame. For example, the outer box at 57, 69 is 680 × 311 and the
        ' inner one at 61, 73 is 672 × 303.
        QP.drawRectanglePx(New Properties.ColorBack("#EBEBEB"), 61, 73, 672, 303)

        '
        ' leva strana
        '
        QP.drawRectanglePx(New Properties.ColorBack("848484"), 65, 177, 368, 196) 'vykresleni stinu za boxem
        ' The white box lies 1 px inside its shadow on the left and top and 2 px narrower and
        ' shorter overall.
        QP.drawRectanglePx(New Properties.ColorBack("#FFFFFF"), 66, 178, 367, 194) 'vykresleni bileho pozadi boxu

        '
        ' prava strana
        '
        QP.drawRectanglePx(New Properties.ColorBack("#5C5C5C"), 433, 177, 297, 196) 'vykresleni stinu za boxem
        QP.drawRectanglePx(New Properties.ColorBack("#EBEBEB"), 437, 181, 289, 188) 'vykresleni bileho pozadi boxu

        ' A 1 px grey frame and a white backing for the picture drawn at the end of this method.
        ' The frame at 442, 186 spans 279 × 180, and the white area is inset by 1 px.
        QP.drawRectanglePx(New Properties.ColorBack("#808080"), 442, 186, 279, 180) ' vnitřní ohraničení obrázku
        QP.drawRectanglePx(New Properties.ColorBack("#FFFFFF"), 443, 187, 277, 178) ' bílý podkres za obrázkem

        '
        ' Nadpis
        '
        QP.drawParagraphPx(
            New Contents.Paragraph("<b>ENERGY PERFORMANCE CERTIFICATE</b>",
                                   New Properties.TextSize(20),
                                   New Properties.AlignHorizontal("center")),
            61, 98, 672)

        '
        ' Podnadpis
        '
        QP.drawParagraphPx(
            New Contents.Paragraph("<b>issued according to Act No. 406/2000 Coll., about energy management,<br>and Directive No. 78/2013 Coll., about building energy performance</b>",
                                   New Properties.TextSize(8),
                                   New Properties.AlignHorizontal("center"),
                                   New Properties.ColorFore("#848484")),
            61, 135, 672)

        '
        ' evid. no. and date of output
        '
        If evidNo <> String.Empty Then
            QP.drawParagraphPx(
                New Contents.Paragraph("<b>evid. no.: " & evidNo & "</b>",
                                       New Properties.TextSize(8),
                                       New Properties.AlignHorizontal("center"),
                                       New Properties.ColorFore("#848484")),
                61, 159, 672)
        End If

        '
        ' obsah leva strana
        '
        QP.drawParagraphPx(
            New Contents.Paragraph("<b>Street, number:</b>",
                                   New Properties.TextSize(9),
                                   New Properties.AlignHorizontal("left")),
            77, 203, 220)

        QP.drawParagraphPx(
            New Contents.Paragraph("<b>ZIP code, place:</b>",
                                   New Properties.TextSize(9),
                                   New Properties.AlignHorizontal("left")),
            77, 228, 220)

        QP.drawParagraphPx(
            New Contents.Paragraph("<b>Building type:</b>",
                                   New Properties.TextSize(9),
                                   New Properties.AlignHorizontal("left")),
            77, 253, 220)

        QP.drawParagraphPx(
            New Contents.Paragraph("<b>Building envelope area:</b>",
                                   New Properties.TextSize(9),
                                   New Properties.AlignHorizontal("left")),
            77, 278, 220)

        QP.drawParagraphPx(
            New Contents.Paragraph("<b>Shape factor A/V:</b>",
                                   New Properties.TextSize(9),
                                   New Properties.AlignHorizontal("left")),
            77, 303, 220)

        QP.drawParagraphPx(
            New Contents.Paragraph("<b>Total energy reference area:</b>",
                                   New Properties.TextSize(9),
                                   New Properties.AlignHorizontal("left")),
            77, 328, 220)

        QP.drawParagraphPx(
             New Contents.Paragraph("<b>m<sup>2</sup></b>",
                                    New Properties.TextSize(9),
                                    New Properties.AlignHorizontal("left")),
             351, 278, 200)

        QP.drawParagraphPx(
             New Contents.Paragraph("<b>m<sup>2</sup>/m<sup>3</sup></b>",
                                    New Properties.TextSize(9),
                                    New Properties.AlignHorizontal("left")),
             351, 303, 200)

        QP.drawParagraphPx(
             New Contents.Paragraph("<b>m<sup>2</sup></b>",
                                    New Properties.TextSize(9),
                                    New Properties.AlignHorizontal("left")),
             351, 328, 200)

        ' Rows 1 to 3 of D fill the street, ZIP/place and building-type boxes beside their labels.
        ' Here the position is converted from pixels with px2pt, while the 165 × 14 size is passed
        ' as given.
        QP.drawTextBox(New Contents.TextBox(D.Value(1, 1),
                                            New Properties.TextSize(8),
                                            New Properties.AlignHorizontal("left"),
                                            New Properties.ColorFore("#000000")),
                       QP.px2pt(180),
                       QP.px2pt(200),
                       165, 14)
        QP.drawTextBox(New Contents.TextBox(D.Value(2, 1),
                                            New Properties.TextSize(8),
                                            New Properties.AlignHorizontal("left"),
                                            New Properties.ColorFore("#000000")),
                       QP.px2pt(180),
                       QP.px2pt(225),
                       165, 14)
        QP.drawTextBox(New Contents.TextBox(D.Value(3, 1),
                                            New Properties.TextSize(8),
                                            New Properties.AlignHorizontal("left"),
                                            New Properties.ColorFore("#000000")),
                       QP.px2pt(180),
                       QP.px2pt(250),
                       165, 14)

        ' Rows 4 to 6 are right-aligned in a 97-wide slot ending at x 347, just left of the unit
        ' labels drawn at x 351 on the same y values 278, 303 and 328.
        QP.drawParagraphPx(
            New Contents.Paragraph("<b>" + D.Value(4, 1) + "</b>",
                                   New Properties.TextSize(9),
                                   New Properties.AlignHorizontal("right")),
            250, 278, 97)

        QP.drawParagraphPx(
             New Contents.Paragraph("<b>" + D.Value(5, 1) + "</b>",
                                    New Properties.TextSize(9),
                                    New Properties.AlignHorizontal("right")),
             250, 303, 97)

        QP.drawParagraphPx(
             New Contents.Paragraph("<b>" + D.Value(6, 1) + "</b>",
                                    New Properties.TextSize(9),
                                    New Properties.AlignHorizontal("right")),
             250, 328, 97)

        ' Row 7 column 1 is taken as the image path and fitted to 248 × 162 inside the white
        ' backing drawn earlier.
        QP.drawImagePx(D.Value(7, 1), 457, 194, 248, 162)

    End Sub

    '
    Sub addBlock_KonecEnergetickaNarocnostBudovy(D As Dataa.Data)

        '
        ' bílé pozadí
        '
        QP.drawRectanglePx(New Properties.ColorBack("#5C5C5C"), X_LEFT, 387, 680, 680) 'vykresleni stinu za boxem
        QP.drawRectanglePx(New Properties.ColorBack("#EBEBEB"), 61, 391, 672, 672) 'vykresleni bileho pozadi boxu

        '
        ' Vnitřní šedé boxy
        '
        QP.drawRectanglePx(New Properties.ColorBack("#D2D2D2"), 65, 462, 663, 49)
        QP.drawRectanglePx(New Properties.ColorBack("#FFFFFF"), 65, 511, 663, 546)

        '
        ' Šedé linky
        '
        QP.drawRectanglePx(New Properties.ColorBack("#848484"), 65, 462, 663, 1)
        QP.drawRectanglePx(New Properties.ColorBack("#848484"), 65, 510, 663, 1)
        QP.drawRectanglePx(New Properties.ColorBack("#848484"), 65, 1003, 663, 1)
        QP.drawRectanglePx(New Properties.ColorBack("#848484"), 65, 1056, 663, 1)

        ' The dashed line at y 538 separates the "Specific values" heading strip from the class
        ' scales below.
        QP.drawLineHorizontalDashedPx(New Properties.ColorBack("#848484"), 65, 538, 663, 1)

        QP.drawRectanglePx(New Properties.ColorBack("#848484"), 65, 462, 1, 595)
        QP.drawRectanglePx(New Properties.ColorBack("#848484"), 292, 1003, 1, 54)
        QP.drawRectanglePx(New Properties.ColorBack("#848484"), 727, 462, 1, 595)

        ' The dashed vertical at x 443 divides the delivered-energy column on the left from the
        ' primary-energy column on the right. It has a gap between y 510 and 538 across the
        ' heading strip.
        QP.drawLineVerticalDashedPx(New Properties.ColorBack("#848484"), 443, 462, 1, 48)
        QP.drawLineVerticalDashedPx(New Properties.ColorBack("#848484"), 443, 538, 1, 519)

        '
        ' Nadpisy dole
        '
        QP.drawParagraphPx(
                New Contents.Paragraph("<b>ENERGY PERFORMANCE OF THE BUILDING</b>",
                                        New Properties.TextSize(19),
                                        New Properties.AlignHorizontal("center")),
                61, 414, 672)

        If True Then
            QP.drawParagraphPx(
                    New Contents.Paragraph("<b>Total delivered energy</b>",
                                            New Properties.TextSize(12),
                                            New Properties.AlignHorizontal("center")),
                    66, 469, 377)

            QP.drawParagraphPx(
                    New Contents.Paragraph("(Energy input to the building)",
                                                New Properties.TextSize(9),
                                                New Properties.AlignHorizontal("center")),
                    66, 487, 377)

            QP.drawParagraphPx(
                    New Contents.Paragraph("<b>Non-renewable primary energy</b>",
                                            New Properties.TextSize(12),
                                            New Properties.AlignHorizontal("center")),
                    444, 469, 283)

            QP.drawParagraphPx(
                    New Contents.Paragraph("(Impact of the building on the environment)",
                                                New Properties.TextSize(9),
                                                New Properties.AlignHorizontal("center")),
                    444, 487, 283)
        End If

        If True Then 'nadpis Specific values
            QP.drawParagraphPx(
                    New Contents.Paragraph("<b>Specific values</b>",
                                            New Properties.TextSize(11),
                                            New Properties.AlignHorizontal("left")),
                    302, 517, 200) 'Specific values

            QP.drawParagraphPx(
                    New Contents.Paragraph("kWh/(m<sup>2</sup>·year)",
                                            New Properties.TextSize(9),
                                            New Properties.AlignHorizontal("left")),
                    424, 519, 200) 'kWh/(m2.year)
        End If

        '
        ' značky radek 1
        '
        QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/celkova-dodana-energie.png", 86, 566)

        QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/neobnovitelna-primarni-energie.png", 466, 568)

        ' Maps each class letter A–G to the pixel y of its row on the left scale. The same numbers
        ' place the label images and the text drawn on them.
        Dim c1 As New Dictionary(Of String, Integer)
        c1.Add("A", 575)
        c1.Add("B", 636)
        c1.Add("C", 694)
        c1.Add("D", 753)
        c1.Add("E", 811)
        c1.Add("F", 871)
        c1.Add("G", 928)

        ' Each row gets exactly one label image. It is the calculated one when the letter equals
        ' D.Value(2, 1), otherwise the recommended one when it equals D.Value(2, 3), otherwise an
        ' empty one. If both values name the same letter, the calculated label wins.
        For Each k In c1
            If k.Key = D.Value(2, 1) Then
                'vypocitana znacka
                QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/stitek-L-vypoctena.png", 299, k.Value)

            ElseIf k.Key = D.Value(2, 3) Then
                'doporucena znacka
                QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/stitek-L-doporucena.png", 299, k.Value)

            Else
                QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/stitek-L-prazdny.png", 299, k.Value)
            End If
        Next

        ' The right scale uses keys "1" to "7", not letters, so D.Value(4, 1) and D.Value(4, 3)
        ' must hold digits for any label to be marked.
        Dim c2 As New Dictionary(Of String, Integer)
        c2.Add("1", 577)
        c2.Add("2", 636)
        c2.Add("3", 694)
        c2.Add("4", 753)
        c2.Add("5", 811)
        c2.Add("6", 871)
        c2.Add("7", 928)

        '
        ' značky radek 2
        '
        For Each k In c2
            If k.Key = D.Value(4, 1) Then
                'vypocitana znacka
                QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/stitek-L-vypoctena.png", 592, k.Value)

            ElseIf k.Key = D.Value(4, 3) Then
                'doporucena znacka
                QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/stitek-L-doporucena.png", 592, k.Value)

            Else
                QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/stitek-L-prazdny.png", 592, k.Value)
            End If
        Next

        '
        ' 1. řádek hodnota
        '
        QP.drawParagraphPx(New Contents.Paragraph(D.Value(1, 1), New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#545454")), 235, 614, 40)
        QP.drawParagraphPx(New Contents.Paragraph(D.Value(1, 2), New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#545454")), 243, 671, 40)
        QP.drawParagraphPx(New Contents.Paragraph(D.Value(1, 3), New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#545454")), 252, 731, 40)
        QP.drawParagraphPx(New Contents.Paragraph(D.Value(1, 4), New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#545454")), 263, 790, 40)
        QP.drawParagraphPx(New Contents.Paragraph(D.Value(1, 5), New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#545454")), 273, 849, 40)
        QP.drawParagraphPx(New Contents.Paragraph(D.Value(1, 6), New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#545454")), 283, 908, 40)

        '
        ' 1. radek vzorec
        '
        If D.Value(2, 1) = D.Value(2, 3) Then
            QP.drawParagraphPx(New Contents.Paragraph("<b>" + D.Value(2, 2) + " / Rec.</b>", New Properties.TextSize(12), New Properties.AlignHorizontal("center"), New Properties.ColorFore("#FFFFFF")), 310, c1(D.Value(2, 1)) + 6, 94)
        Else
            QP.drawParagraphPx(New Contents.Paragraph("<b>" + D.Value(2, 2) + "</b>", New Properties.TextSize(12), New Properties.AlignHorizontal("center"), New Properties.ColorFore("#FFFFFF")), 310, c1(D.Value(2, 1)) + 6, 94)
            ' An empty recommendation draws no "Rec." text. The indexer c1(D.Value(2, 3)) is
            ' reached only for a non-empty value.
            If D.Value(2, 3) <> String.Empty Then
                QP.drawParagraphPx(New Contents.Paragraph("<b>Rec.</b>", New Properties.TextSize(12), New Properties.AlignHorizontal("center"), New Properties.ColorFore("#000000")), 310, c1(D.Value(2, 3)) + 5, 94)
            End If
        End If

        '
        ' 1.0 radek pismenka
        '
        QP.drawParagraphPx(New Contents.Paragraph("<b>A</b>", New Properties.TextSize(15), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#EBEBEB")), 413, 566 + 14, 20)
        QP.drawParagraphPx(New Contents.Paragraph("<b>B</b>", New Properties.TextSize(15), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#EBEBEB")), 413, 623 + 17, 20)
        QP.drawParagraphPx(New Contents.Paragraph("<b>C</b>", New Properties.TextSize(15), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#EBEBEB")), 413, 698, 20)
        QP.drawParagraphPx(New Contents.Paragraph("<b>D</b>", New Properties.TextSize(15), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#EBEBEB")), 413, 756, 20)
        QP.drawParagraphPx(New Contents.Paragraph("<b>E</b>", New Properties.TextSize(15), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#EBEBEB")), 413, 815, 20)
        QP.drawParagraphPx(New Contents.Paragraph("<b>F</b>", New Properties.TextSize(15), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#EBEBEB")), 413, 874, 20)
        QP.drawParagraphPx(New Contents.Paragraph("<b>G</b>", New Properties.TextSize(15), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#EBEBEB")), 413, 931, 20)

        '
        ' 2. řádek hodnota
        '
        QP.drawParagraphPx(New Contents.Paragraph(D.Value(3, 1), New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#545454")), 564, 614, 40)
        QP.drawParagraphPx(New Contents.Paragraph(D.Value(3, 2), New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#545454")), 564, 672, 40)
        QP.drawParagraphPx(New Contents.Paragraph(D.Value(3, 3), New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#545454")), 564, 731, 40)
        QP.drawParagraphPx(New Contents.Paragraph(D.Value(3, 4), New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#545454")), 564, 788, 40)
        QP.drawParagraphPx(New Contents.Paragraph(D.Value(3, 5), New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#545454")), 564, 847, 40)
        QP.drawParagraphPx(New Contents.Paragraph(D.Value(3, 6), New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#545454")), 564, 905, 40)

        '
        ' 2. radek vzorec
        '
        If D.Value(4, 1) = D.Value(4, 3) Then
            QP.drawParagraphPx(New Contents.Paragraph("<b>" + D.Value(4, 2) + " / Rec.</b>", New Properties.TextSize(12), New Properties.AlignHorizontal("center"), New Properties.ColorFore("#FFFFFF")), 604, c2(D.Value(4, 1)) + 6, 94)
        Else
            QP.drawParagraphPx(New Contents.Paragraph("<b>" + D.Value(4, 2) + "</b>", New Properties.TextSize(12), New Properties.AlignHorizontal("center"), New Properties.ColorFore("#FFFFFF")), 604, c2(D.Value(4, 1)) + 6, 94)
            If D.Value(4, 3) <> String.Empty Then
                QP.drawParagraphPx(New Contents.Paragraph("<b>Rec.</b>", New Properties.TextSize(12), New Properties.AlignHorizontal("center"), New Properties.ColorFore("#000000")), 604, c2(D.Value(4, 3)) + 5, 94)
            End If
        End If

        '
        ' Značky dole
        '
        QP.drawParagraphPx(New Contents.Paragraph("<b>Values for the whole building</b>", New Properties.TextSize(11), New Properties.AlignHorizontal("center")), 66, 1015, 226)
        QP.drawParagraphPx(New Contents.Paragraph("MWh/year", New Properties.TextSize(9), New Properties.AlignHorizontal("center")), 66, 1032, 226)

        ' Row 5 carries the two whole-building totals, centred under the left and right scales at
        ' the same x as their labels.
        QP.drawParagraphPx(New Contents.Paragraph("<b>" + D.Value(5, 1) + "</b>", New Properties.TextSize(12), New Properties.AlignHorizontal("center"), New Properties.ColorFore("#000000")), 310, 1020, 94)
        QP.drawParagraphPx(New Contents.Paragraph("<b>" + D.Value(5, 2) + "</b>", New Properties.TextSize(12), New Properties.AlignHorizontal("center"), New Properties.ColorFore("#000000")), 604, 1020, 94)


    End Sub


    '
    Sub addBlock_KonecDoporucenaOpatreni(D As Dataa.Data)

        ' Opens the second summary page, again without the running header. The
        ' recommended-measures box fills the left half, and
        ' addBlock_KonecPodilEnergonositeluNaDodaneEnergii,
        ' addBlock_KonecUkazateleEnergetickeNarocnostiBudovy and addBlock_KonecZaver draw onto
        ' this same page afterwards, so they must follow it.
        addPageFinal()

        '
        ' horní B-cko
        '
        QP.drawRectanglePx(New Properties.ColorBack("5C5C5C"), 57, 69, 339, 391)
        ' These colour strings have no leading "#", unlike most others in this class. Both forms
        ' are passed to Properties.ColorBack.
        QP.drawRectanglePx(New Properties.ColorBack("EBEBEB"), 61, 73, 331, 383)

        QP.drawRectanglePx(New Properties.ColorBack("FFFFFF"), 65, 124, 324, 329) ' bílá základna za nadpisem oddělovač řádků
        QP.drawRectanglePx(New Properties.ColorBack("D2D2D2"), 65, 124, 266, 48) ' šedý obdelnik okrajuje názvy položek opatření
        QP.drawRectanglePx(New Properties.ColorBack("848484"), 65, 124, 324, 1) ' oddělovač řádků
        ' Row separators every 28 px from y 172 to 424, one per measure line. The first and last
        ' span the full 324 width, while the others stop at 266 before the column holding the
        ' vertical note.
        QP.drawRectanglePx(New Properties.ColorBack("848484"), 65, 172, 266, 1) ' oddělovač řádků
        QP.drawRectanglePx(New Properties.ColorBack("848484"), 65, 200, 266, 1) ' oddělovač řádků
        QP.drawRectanglePx(New Properties.ColorBack("848484"), 65, 228, 266, 1) ' oddělovač řádků
        QP.drawRectanglePx(New Properties.ColorBack("848484"), 65, 256, 266, 1) ' oddělovač řádků
        QP.drawRectanglePx(New Properties.ColorBack("848484"), 65, 284, 266, 1) ' oddělovač řádků
        QP.drawRectanglePx(New Properties.ColorBack("848484"), 65, 312, 266, 1) ' oddělovač řádků
        QP.drawRectanglePx(New Properties.ColorBack("848484"), 65, 340, 266, 1) ' oddělovač řádků
        QP.drawRectanglePx(New Properties.ColorBack("848484"), 65, 368, 266, 1) ' oddělovač řádků
        QP.drawRectanglePx(New Properties.ColorBack("848484"), 65, 396, 266, 1) ' oddělovač řádků
        QP.drawRectanglePx(New Properties.ColorBack("848484"), 65, 424, 266, 1) ' oddělovač řádků
        QP.drawRectanglePx(New Properties.ColorBack("848484"), 65, 452, 324, 1) ' oddělovač řádků

        QP.drawRectanglePx(New Properties.ColorBack("848484"), 65, 124, 1, 329) 'nejlevější
        QP.drawRectanglePx(New Properties.ColorBack("848484"), 330, 124, 1, 329) 
        QP.drawRectanglePx(New Properties.ColorBack("848484"), 388, 124, 1, 329)

        QP.drawLineVerticalDashedPx(New Properties.ColorBack("#848484"), 217, 124, 1, 329)

        QP.drawParagraphPx(
                    New Contents.Paragraph("<b>RECOMMENDED MEASURES</b>",
                                                New Properties.TextSize(16),
                                                New Properties.AlignHorizontal("center")),
                    61, 91, 331)

        QP.drawParagraphPx(
                    New Contents.Paragraph("<b>Measure for</b>",
                                                New Properties.TextSize(10),
                                                New Properties.AlignHorizontal("left")),
                    74, 149, 143) 'Measure for

        QP.drawParagraphPx(
            New Contents.Paragraph("<b>Outdoor walls:</b>",
                                    New Properties.TextSize(10),
                                    New Properties.AlignHorizontal("left")),
            74, 179, 143) 'Outdoor walls: 

        QP.drawParagraphPx(
            New Contents.Paragraph("<b>Windows and doors:</b>",
                                    New Properties.TextSize(10),
                                    New Properties.AlignHorizontal("left")),
            74, 207, 143) 'Windows and doors

        QP.drawParagraphPx(
            New Contents.Paragraph("<b>Roof:</b>",
                                    New Properties.TextSize(10),
                                    New Properties.AlignHorizontal("left")),
            74, 235, 143) 'Roof

        QP.drawParagraphPx(
            New Contents.Paragraph("<b>Floor:</b>",
                                    New Properties.TextSize(10),
                                    New Properties.AlignHorizontal("left")),
            74, 263, 143) 'Floor

        QP.drawParagraphPx(
            New Contents.Paragraph("<b>Heating:</b>",
                                    New Properties.TextSize(10),
                                    New Properties.AlignHorizontal("left")),
            74, 291, 143) 'Heating

        QP.drawParagraphPx(
            New Contents.Paragraph("<b>Cooling:</b>",
                                    New Properties.TextSize(10),
                                    New Properties.AlignHorizontal("left")),
            74, 319, 143) 'Cooling

        QP.drawParagraphPx(
            New Contents.Paragraph("<b>Ventilation:</b>",
                                    New Properties.TextSize(10),
                                    New Properties.AlignHorizontal("left")),
            74, 347, 143) 'Ventilation

        QP.drawParagraphPx(
            New Contents.Paragraph("<b>Hot water prepar.:</b>",
                                    New Properties.TextSize(10),
                                    New Properties.AlignHorizontal("left")),
            74, 375, 143) 'Hot water prepar.

        QP.drawParagraphPx(
            New Contents.Paragraph("<b>Lighting:</b>",
                                    New Properties.TextSize(10),
                                    New Properties.AlignHorizontal("left")),
            74, 403, 143) 'Lighting

        QP.drawParagraphPx(
            New Contents.Paragraph("<b>Others:</b>",
                                    New Properties.TextSize(10),
                                    New Properties.AlignHorizontal("left")),
            74, 431, 160) 'Others

        ' Row 10 column 1 is free text for the "Others" line, drawn in a small box right of that
        ' label. Row 10 column 2 holds that line's checkbox value.
        QP.drawTextBoxPx(
            New Contents.TextBox(D.Value(10, 1),
                                 New Properties.TextSize(8),
                                 New Properties.AlignHorizontal("left"),
                                 New Properties.ColorFore("#000000")),
            126,
            430,
            87,
            17)

        QP.drawParagraphPx(
            New Contents.Paragraph("<b>Defined</b>",
                                   New Properties.TextSize(10),
                                   New Properties.AlignHorizontal("center")),
            218, 149, 112) 'Defined


        'doporučená opatření
        QP.drawCheckBoxPx(New Contents.CheckBox(D.Value(1, 1)), 265, 177)
        QP.drawCheckBoxPx(New Contents.CheckBox(D.Value(2, 1)), 265, 205)
        QP.drawCheckBoxPx(New Contents.CheckBox(D.Value(3, 1)), 265, 233)
        QP.drawCheckBoxPx(New Contents.CheckBox(D.Value(4, 1)), 265, 261)
        QP.drawCheckBoxPx(New Contents.CheckBox(D.Value(5, 1)), 265, 289)
        QP.drawCheckBoxPx(New Contents.CheckBox(D.Value(6, 1)), 265, 317)
        QP.drawCheckBoxPx(New Contents.CheckBox(D.Value(7, 1)), 265, 345)
        QP.drawCheckBoxPx(New Contents.CheckBox(D.Value(8, 1)), 265, 373)
        QP.drawCheckBoxPx(New Contents.CheckBox(D.Value(9, 1)), 265, 401)
        QP.drawCheckBoxPx(New Contents.CheckBox(D.Value(10, 2)), 265, 429)

        '
        ' svisly text
        '
        QP.drawParagraphVerticalPx(
            New Contents.ParagraphVertical("<b>Description of measures can be found in protocol and their<br>impact on energy performance is shown by an arrow.</b>",
                                    New Properties.TextSize(8),
                                    New Properties.AlignHorizontal("center")),
            331, 452, 327, 35)

        QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/doporuceni.png", 366, 250)

    End Sub

    '
    Sub addBlock_KonecPodilEnergonositeluNaDodaneEnergii(D As Dataa.Data)

        '
        ' Tabulka s pie
        '
        QP.drawRectanglePx(New Properties.ColorBack("#5C5C5C"), 402, 69, 336, 391)
        QP.drawRectanglePx(New Properties.ColorBack("#EBEBEB"), 406, 73, 328, 383)

        QP.drawRectanglePx(New Properties.ColorBack("#FFFFFF"), 409, 124, 323, 327) ' bílá základna za nadpisem oddělovač řádků
        QP.drawRectanglePx(New Properties.ColorBack("#848484"), 409, 124, 323, 1) ' oddělovač řádků
        QP.drawRectanglePx(New Properties.ColorBack("#848484"), 409, 451, 323, 1) ' oddělovač řádků

        QP.drawLineHorizontalDashedPx(New Properties.ColorBack("#848484"), 409, 166, 323, 1)

        QP.drawRectanglePx(New Properties.ColorBack("#848484"), 409, 124, 1, 327)
        QP.drawRectanglePx(New Properties.ColorBack("#848484"), 731, 124, 1, 327)

        QP.drawParagraphPx(
                   New Contents.Paragraph("<b>DELIVERED ENERGY DISTRIBUTION</b>",
                                               New Properties.TextSize(12),
                                               New Properties.AlignHorizontal("center")),
                   406, 80, 328)

        QP.drawParagraphPx(
                    New Contents.Paragraph("<b>TO ENERGY CARRIERS</b>",
                                                New Properties.TextSize(12),
                                                New Properties.AlignHorizontal("center")),
                    406, 98, 328)

        QP.drawParagraphPx(
            New Contents.Paragraph("<b>Values for the whole building</b>",
                                    New Properties.TextSize(11),
                                    New Properties.AlignHorizontal("center")),
            410, 130, 321) 'Values for the whole building


        QP.drawParagraphPx(
            New Contents.Paragraph("MWh/year",
                                    New Properties.TextSize(9),
                                    New Properties.AlignHorizontal("center")),
            410, 146, 321) '	MWh/year

        Dim itemsPie As New List(Of Dataa.PieItem)

        ' Every row of D becomes one pie slice: column 1 is the label, column 2 the value, column
        ' 3 the colour. CSng raises an error when column 2 is not a number. An empty D gives an
        ' empty item list.
        For iRadek As Integer = 1 To D.Count

            itemsPie.Add(
                New Dataa.PieItem(
                    D.Value(iRadek, 1),
                    CSng(D.Value(iRadek, 2)),
                    New Properties.ColorBack(D.Value(iRadek, 3))
                    )
                )

        Next

        ' The pie image is written as pie.png into the directory of the output file. A second run
        ' into the same directory replaces it.
        Dim fi As New System.IO.FileInfo(filePathOutput)
        Dim filePathOutputPomocneSoubory = fi.DirectoryName + "\" + "pie.png"
        QP.drawPiePx(
            filePathOutputPomocneSoubory,
            itemsPie,
            494, 192,
            150, 150
            )


        ' Legend slots: items 1 to 5 stack in a left column at x 416 and items 6 to 10 in a right
        ' column at x 573, both stepping 15 px from y 374. There are exactly ten slots, so D may
        ' have at most ten rows before posx(i) runs out of range.
        Dim posx As New List(Of Integer)
        posx.Add(416)  ' item 1
        posx.Add(416)  ' item 2
        posx.Add(416)  ' item 3
        posx.Add(416)  ' item 4
        posx.Add(416)  ' item 5
        posx.Add(573)  ' item 6
        posx.Add(573)  ' item 7
        posx.Add(573)  ' item 8
        posx.Add(573)  ' item 9
        posx.Add(573)  ' item 10

        Dim posy As New List(Of Integer)
        posy.Add(374)  ' item 1
        posy.Add(389)  ' item 2
        posy.Add(404)  ' item 3
        posy.Add(419)  ' item 4
        posy.Add(434)  ' item 5
        posy.Add(374)  ' item 6
        posy.Add(389)  ' item 7
        posy.Add(404)  ' item 8
        posy.Add(419)  ' item 9
        posy.Add(434)  ' item 10

        Dim i As Integer = 0
        ' Draws each legend entry as an 11 × 11 swatch in the slice colour with the item's text 15
        ' px to its right and 1 px lower. For example, item 7 uses slot i = 6, giving a swatch at
        ' 573, 389 and text at 588, 390.
        For Each it In itemsPie

            QP.drawRectanglePx(
                New Properties.ColorBack(it.colorBack.ToString),
                posx(i),
                posy(i),
                11,
                11
                )
            QP.drawParagraphPx(
                    New Contents.Paragraph("<b>" + it.ToString + "</b>",
                                            New Properties.TextSize(6),
                                            New Properties.AlignHorizontal("left")),
                    posx(i) + 15,
                    posy(i) + 1,
                    200
                    )
            i += 1

        Next

    End Sub

    '
    Sub addBlock_KonecUkazateleEnergetickeNarocnostiBudovy(D As Dataa.Data)

        '
        ' střední B-cko
        '
        QP.drawRectanglePx(New Properties.ColorBack("#5C5C5C"), X_LEFT, 467, 681, 487)
        QP.drawRectanglePx(New Properties.ColorBack("#EBEBEB"), 61, 471, 673, 479)

        QP.drawRectanglePx(New Properties.ColorBack("#FFFFFF"), 65, 523, 664, 423) 'bílé pozadí pod celkovým záhlavím tabulky "building energy indicators"
        QP.drawRectanglePx(New Properties.ColorBack("#D2D2D2"), 65, 523, 664, 28) 'celkové záhlaví

        ' The light green column at x 173 holds the envelope (U_em) scale. Its width of 95 ends
        ' where the dashed divider at x 268 begins.
        QP.drawRectanglePx(New Properties.ColorBack("#DEECC2"), 173, 550, 95, 347) 'kolonka s hodnotami U_em

        '
        ' Vnitřní šedé boxy
        '
        QP.drawRectanglePx(New Properties.ColorBack("#848484"), 65, 523, 664, 2) 'horni leva dvoji linka záhlaví tabulky
        QP.drawRectanglePx(New Properties.ColorBack("#848484"), 65, 550, 664, 1) 'čára za číselníkem "building énvelope, specific energy demand"
        QP.drawRectanglePx(New Properties.ColorBack("#848484"), 65, 896, 664, 1) 'čára mezi grafem a číslama pod grafem
        QP.drawRectanglePx(New Properties.ColorBack("#848484"), 65, 945, 664, 1) 'čára mezi číselníkem "Partial delivered energy" a "hranicím." nahoře
        QP.drawParagraphPx(
            New Contents.Paragraph("<b>BUILDING ENERGY PERFORMANCE INDICATORS</b>",
                                   New Properties.TextSize(16),
                                   New Properties.AlignHorizontal("center")),
            61, 485, 673)


        '
        '   tečkované linky
        '
        QP.drawLineHorizontalDashedPx(New Properties.ColorBack("#848484"), 173, 571, 556, 1) 'tecka za vsemi jmeny U-cka

        '   linky
        QP.drawRectanglePx(New Properties.ColorBack("#848484"), 65, 523, 1, 423) 'horni leva dvoji linka záhlaví tabulky
        QP.drawRectanglePx(New Properties.ColorBack("#848484"), 728, 523, 1, 423) 'horni leva dvoji linka záhlaví tabulky
        QP.drawLineVerticalDashedPx(New Properties.ColorBack("#848484"), 173, 526, 1, 371) 'cara za popisky "building envelope" a "heating"
        QP.drawLineVerticalDashedPx(New Properties.ColorBack("#848484"), 268, 526, 1, 420)
        ' Each column divider from x 344 onward is drawn in two dashed pieces, stopping at y 551
        ' and resuming at 571. The "Partial delivered energy" heading can thus run across them in
        ' that strip, while the x 268 divider runs unbroken.
        QP.drawLineVerticalDashedPx(New Properties.ColorBack("#848484"), 344, 526, 1, 25) 'cara za popisky "building envelope" a "heating"
        QP.drawLineVerticalDashedPx(New Properties.ColorBack("#848484"), 344, 571, 1, 375) 'cara za popisky "building envelope" a "heating"
        QP.drawLineVerticalDashedPx(New Properties.ColorBack("#848484"), 421, 526, 1, 25) 'cara za popisky "building envelope" a "heating"
        QP.drawLineVerticalDashedPx(New Properties.ColorBack("#848484"), 421, 571, 1, 375) 'cara za popisky "building envelope" a "heating"
        QP.drawLineVerticalDashedPx(New Properties.ColorBack("#848484"), 498, 526, 1, 25) 'cara za popisky "building envelope" a "heating"
        QP.drawLineVerticalDashedPx(New Properties.ColorBack("#848484"), 498, 571, 1, 375) 'cara za popisky "building envelope" a "heating"
        QP.drawLineVerticalDashedPx(New Properties.ColorBack("#848484"), 574, 526, 1, 25) 'cara za popisky "building envelope" a "heating"
        QP.drawLineVerticalDashedPx(New Properties.ColorBack("#848484"), 574, 571, 1, 375) 'cara za popisky "building envelope" a "heating"
        QP.drawLineVerticalDashedPx(New Properties.ColorBack("#848484"), 651, 526, 1, 25) 'cara za popisky "building envelope" a "heating"
        QP.drawLineVerticalDashedPx(New Properties.ColorBack("#848484"), 651, 571, 1, 375) 'cara za popisky "building envelope" a "heating"

        '
        ' Nadpisy dole
        '
        QP.drawParagraphPx(
                    New Contents.Paragraph("<b>The building</b>",
                                                New Properties.TextSize(7),
                                                New Properties.AlignHorizontal("center")),
                    173, 527, 96)
        QP.drawParagraphPx(
                    New Contents.Paragraph("<b>envelope</b>",
                                                New Properties.TextSize(7),
                                                New Properties.AlignHorizontal("center")),
                    173, 537, 96)

        QP.drawParagraphPx(
                    New Contents.Paragraph("<b>Heating</b>",
                                                New Properties.TextSize(7),
                                                New Properties.AlignHorizontal("center")),
                    268, 532, 77)

        QP.drawParagraphPx(
                    New Contents.Paragraph("<b>Cooling</b>",
                                                New Properties.TextSize(7),
                                                New Properties.AlignHorizontal("center")),
                    344, 532, 78)

        QP.drawParagraphPx(
                    New Contents.Paragraph("<b>Ventilation</b>",
                                                New Properties.TextSize(7),
                                                New Properties.AlignHorizontal("center")),
                    421, 532, 78)

        QP.drawParagraphPx(
                    New Contents.Paragraph("<b>Humidity</b>",
                                                New Properties.TextSize(7),
                                                New Properties.AlignHorizontal("center")),
                    498, 527, 77)

        QP.drawParagraphPx(
                    New Contents.Paragraph("<b>adjustment</b>",
                                                New Properties.TextSize(7),
                                                New Properties.AlignHorizontal("center")),
                    498, 537, 77)

        QP.drawParagraphPx(
                    New Contents.Paragraph("<b>Hot water</b>",
                                                New Properties.TextSize(7),
                                                New Properties.AlignHorizontal("center")),
                    574, 532, 78)

        QP.drawParagraphPx(
                    New Contents.Paragraph("<b>Lighting</b>",
                                                New Properties.TextSize(7),
                                                New Properties.AlignHorizontal("center")),
                    651, 532, 87)

        '
        'U-cka
        '
        QP.drawParagraphPx(
                    New Contents.Paragraph("<b>U<sub>em</sub></b>",
                                                New Properties.TextSize(10),
                                                New Properties.AlignHorizontal("left")),
                    186, 553, 96) 'Uem
        QP.drawParagraphPx(
                    New Contents.Paragraph("W/(m<sup>2</sup>·K)",
                                                New Properties.TextSize(8),
                                                New Properties.AlignHorizontal("left")),
                    211, 555, 96) 'Uem
        '
        'kola
        '
        QP.drawParagraphPx(
                    New Contents.Paragraph("<b>Partial delivered energy</b>",
                                                New Properties.TextSize(10),
                                                New Properties.AlignHorizontal("left")),
                    300, 553, 300)

        QP.drawParagraphPx(
                    New Contents.Paragraph("<b>Specific values</b>",
                                                New Properties.TextSize(8),
                                                New Properties.AlignHorizontal("left")),
                    493, 555, 300) 'Specific values

        QP.drawParagraphPx(
                    New Contents.Paragraph("kWh/(m<sup>2</sup>·year)",
                                                New Properties.TextSize(8),
                                                New Properties.AlignHorizontal("left")),
                    592, 555, 300) 'kWh/(m2.year)

        '
        ' Znacky nahore
        '
        QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/energeticka-narocnost-budovy.png", 72, 623)
        QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/obalka-budovy.png", 198, 576)
        QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/vytapeni.png", 284, 576)
        QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/chlazeni.png", 359, 576)
        QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/vetrani.png", 436, 576)
        QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/uprava-vlhkosti.png", 513, 576)
        QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/tepla-voda.png", 591, 576)
        QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/osvetleni.png", 666, 576)

        ' The x positions of the seven label columns: envelope, heating, cooling, ventilation,
        ' humidity, hot water and lighting. Column i here uses row i + 1 of D.
        Dim posx As New List(Of Integer)
        posx.Add(186)
        posx.Add(273)
        posx.Add(350)
        posx.Add(426)
        posx.Add(503 - 1)
        posx.Add(579 - 1)
        posx.Add(656)


        ' Maps class letters A–G to pixel y for all seven columns. Each column's column 1 of D is
        ' the calculated class, column 2 the value and column 3 the recommended class.
        Dim c2 As New Dictionary(Of String, Integer)
        c2.Add("A", 638)
        c2.Add("B", 671)
        c2.Add("C", 706)
        c2.Add("D", 742)
        c2.Add("E", 777)
        c2.Add("F", 812)
        c2.Add("G", 847)

        ' For each column, each letter row gets one small label: calculated if it matches column
        ' 1, recommended if it matches column 3, otherwise empty. Column 0 (the envelope) uses
        ' green images and the others white. Calculated wins when both match, and then its text
        ' reads "value / Rec.". No "Rec." label is drawn separately in that case.
        For i = 0 To 6

            For Each k In c2
                If k.Key = D.Value(i + 1, 1) Then
                    If i = 0 Then
                        'vypocitana znacka
                        QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/stitek-S-vypoctena-zelena.png", posx(i), k.Value)

                    Else
                        'vypocitana znacka
                        QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/stitek-S-vypoctena-bila.png", posx(i), k.Value)
                    End If

                    ' The text sits 3 px in and 5 px down from the label corner in a 65-wide
                    ' centred box. For example, column 2 with class D puts it at 353, 747.
                    If D.Value(i + 1, 1) = D.Value(i + 1, 3) Then
                        QP.drawParagraphPx(New Contents.Paragraph("<b>" + D.Value(i + 1, 2) + " / Rec.</b>", New Properties.TextSize(8), New Properties.AlignHorizontal("center"), New Properties.ColorFore("#FFFFFF")), posx(i) + 3, k.Value + 5, 65)
                    Else
                        QP.drawParagraphPx(New Contents.Paragraph("<b>" + D.Value(i + 1, 2) + "</b>", New Properties.TextSize(8), New Properties.AlignHorizontal("center"), New Properties.ColorFore("#FFFFFF")), posx(i) + 3, k.Value + 5, 65)
                    End If

                ElseIf k.Key = D.Value(i + 1, 3) Then

                    If i = 0 Then
                        'doporucena zelena znacka
                        QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/stitek-S-doporucena-zelena.png", posx(i), k.Value)
                    Else
                        'doporucena bila znacka
                        QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/stitek-S-doporucena-bila.png", posx(i), k.Value)
                    End If

                    ' The black "Rec." text is placed 1 px higher than the white value text on a
                    ' calculated label.
                    QP.drawParagraphPx(New Contents.Paragraph("<b>Rec.</b>", New Properties.TextSize(8), New Properties.AlignHorizontal("center"), New Properties.ColorFore("#000000")), posx(i) + 3, k.Value + 4, 65)

                Else

                    If i = 0 Then
                        QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/stitek-S-prazdny-zelena.png", posx(i), k.Value)
                    Else
                        QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/stitek-S-prazdny-bila.png", posx(i), k.Value)
                    End If

                End If
            Next
        Next


        '
        ' číselné hodnoty dole
        '
        QP.drawParagraphPx(New Contents.Paragraph("<b>Values for the whole building</b>", New Properties.TextSize(10), New Properties.AlignHorizontal("center")), 66, 928 - 21, 202)
        QP.drawParagraphPx(New Contents.Paragraph("MWh/year", New Properties.TextSize(9), New Properties.AlignHorizontal("center")), 66, 944 - 21, 202)

        ' Row 8 columns 1 to 6 are the totals for heating through lighting, centred in the six
        ' columns from x 268. The envelope column gets no total.
        QP.drawParagraphPx(New Contents.Paragraph("<b>" + D.Value(8, 1) + "</b>", New Properties.TextSize(9), New Properties.AlignHorizontal("center"), New Properties.ColorFore("#000000")), 268, 915, 77)
        QP.drawParagraphPx(New Contents.Paragraph("<b>" + D.Value(8, 2) + "</b>", New Properties.TextSize(9), New Properties.AlignHorizontal("center"), New Properties.ColorFore("#000000")), 344, 915, 77)
        QP.drawParagraphPx(New Contents.Paragraph("<b>" + D.Value(8, 3) + "</b>", New Properties.TextSize(9), New Properties.AlignHorizontal("center"), New Properties.ColorFore("#000000")), 421, 915, 77)
        QP.drawParagraphPx(New Contents.Paragraph("<b>" + D.Value(8, 4) + "</b>", New Properties.TextSize(9), New Properties.AlignHorizontal("center"), New Properties.ColorFore("#000000")), 498, 915, 76)
        QP.drawParagraphPx(New Contents.Paragraph("<b>" + D.Value(8, 5) + "</b>", New Properties.TextSize(9), New Properties.AlignHorizontal("center"), New Properties.ColorFore("#000000")), 574, 915, 77)
        QP.drawParagraphPx(New Contents.Paragraph("<b>" + D.Value(8, 6) + "</b>", New Properties.TextSize(9), New Properties.AlignHorizontal("center"), New Properties.ColorFore("#000000")), 651, 915, 77)

    End Sub

    '
    Sub addBlock_KonecZaver(D As Dataa.Data)

        '
        ' střední B-cko
        '
        QP.drawRectanglePx(New Properties.ColorBack("#5C5C5C"), X_LEFT, 960, 681, 107)
        QP.drawRectanglePx(New Properties.ColorBack("#848484"), 61, 964, 673, 99)

        QP.drawRectanglePx(New Properties.ColorBack("#E0E0E0"), 65, 969, 665, 89)


        QP.drawRectanglePx(New Properties.ColorBack("#FFFFFF"), 66, 970, 663, 87)
        QP.drawParagraphPx(
                New Contents.Paragraph("<b>Author:</b>",
                                            New Properties.TextSize(10),
                                            New Properties.AlignHorizontal("left")),
                76, 982, 200)
        QP.drawParagraphPx(
                New Contents.Paragraph("<b>Contact:</b>",
                                            New Properties.TextSize(10),
                                            New Properties.AlignHorizontal("left")),
                76, 1005, 200)

        ' Column 1 rows 1 to 3 fill the three left-hand boxes at y 982, 1005 and 1028. Only the
        ' first two have a label drawn beside them.
        QP.drawTextBoxPx(
                New Contents.TextBox(D.Value(1, 1),
                                            New Properties.TextSize(9),
                                            New Properties.AlignHorizontal("left"),
                                            New Properties.ColorFore("#000000")),
                                            165, 982, 315, 17)
        QP.drawTextBoxPx(
                New Contents.TextBox(D.Value(2, 1),
                                            New Properties.TextSize(9),
                                            New Properties.AlignHorizontal("left"),
                                            New Properties.ColorFore("#000000")),
                                            165, 1005, 315, 17)
        QP.drawTextBoxPx(
                New Contents.TextBox(D.Value(3, 1),
                                            New Properties.TextSize(9),
                                            New Properties.AlignHorizontal("left"),
                                            New Properties.ColorFore("#000000")),
                                            165, 1028, 315, 17)


        QP.drawParagraphPx(
                New Contents.Paragraph("<b>Certificate No.:</b>",
                                            New Properties.TextSize(10),
                                            New Properties.AlignHorizontal("left")),
                502, 982, 200)

        QP.drawParagraphPx(
            New Contents.Paragraph("<b>Prepared on:</b>",
                                            New Properties.TextSize(10),
                                            New Properties.AlignHorizontal("left")),
            502, 1005, 200)

        QP.drawParagraphPx(
                New Contents.Paragraph("<b>Signature:</b>",
                                            New Properties.TextSize(10),
                                            New Properties.AlignHorizontal("left")),
                502, 1028, 200)


        ' Column 2 rows 1 and 2 fill the certificate-number and date boxes. The "Signature:" line
        ' gets no value box.
        QP.drawTextBoxPx(
                New Contents.TextBox(D.Value(1, 2),
                                            New Properties.TextSize(9),
                                            New Properties.AlignHorizontal("left"),
                                            New Properties.ColorFore("#000000")),
                                            622, 982, 95, 17)
        QP.drawTextBoxPx(
                New Contents.TextBox(D.Value(2, 2),
                                            New Properties.TextSize(9),
                                            New Properties.AlignHorizontal("left"),
                                            New Properties.ColorFore("#000000")),
                                            622, 1005, 95, 17)

    End Sub


    ''' <summary>
    ''' Opens a body page with the grey running header and puts the cursor at Y_TOP_CONTENT. Every
    ''' flowing block relies on that start position. The header text is appended with the evidence
    ''' number when one is set, for example "Protocol for the Energy Performance Certificate - evid.
    ''' no.: " followed by evidNo.
    ''' </summary>
    Private Sub addPage()

        QP.addPage(X_LEFT, Y_TOP, X_RIGHT, Y_BOTTOM, Y_TOP_CONTENT)

        sumPages += 1
        Dim txt As String = "Protocol for the Energy Performance Certificate"
        If evidNo <> String.Empty Then txt += " - evid. no.: " & evidNo
        ' Drawn at whatever yCurrent QP.addPage leaves, before yCurrent is moved down to the
        ' content top.
        QP.drawParagraph(
                New Contents.Paragraph(txt,
                                        New Properties.TextSize(9),
                                        New Properties.AlignHorizontal("left"),
                                        New Properties.ColorFore("#A0A0A0")),
                0)

        QP.yCurrent = Y_TOP_CONTENT
    End Sub

    '
    Private Sub addPageFinal()
        ' The same page bounds as addPage but with no header and no cursor reset. It is meant for
        ' the summary blocks, which place everything by absolute pixel coordinates.
        QP.addPage(X_LEFT, Y_TOP, X_RIGHT, Y_BOTTOM, Y_TOP_CONTENT)
        sumPages += 1
    End Sub

    '
    Private Function isBlockEmpty(D As Dataa.Data)

        ' No lines at all counts as empty, so such a block is dropped when withoutEmptyBlocks is
        ' on.
        If D.Count = 0 Then Return True

        For Each line In D.getValues
            If line(0).Length > 2 AndAlso line(0).Substring(0, 2) = "@@" Then Continue For
            For Each item In line
                ' Stops at the first cell that is neither empty nor "x". Any other content, even a
                ' single space, keeps the block.
                If Not (item = String.Empty Or item = "x") Then Return False
            Next
        Next

        Return True

    End Function


End Class
End Namespace
