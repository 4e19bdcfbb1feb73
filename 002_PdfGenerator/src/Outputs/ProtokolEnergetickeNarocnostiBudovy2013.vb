' Lays out a multi-page PDF protocol by driving a QPInterface drawing surface. Each addBlock_
' method builds a block object from a Dataa.Data, has QP.calculateHeights measure it, then draws
' its paragraphs and table at the shared cursor QP.yCurrent, opening a new page when the next
' piece would run past QP.yBottom minus a margin. begin must run first to hand over QP and the
' option flags, and blocks must be called in document order because paired methods share skip
' flags. addPage and addPageFinal count pages in sumPages, which finish and finishEDU rely on
' afterwards. The Konec methods draw fixed-position summary panels in pixel coordinates.
Imports PdfGenerator.Contents
Imports PdfGenerator.Properties

Namespace PdfGenerator.Outputs
    Public Class ProtokolEnergetickeNarocnostiBudovy2013
        Implements IOutput

#Region "Constants"
        ''' <summary>
        ''' Page frame passed to QP.addPage for every page: content runs horizontally between X_LEFT
        ''' and X_RIGHT and vertically from Y_TOP down to Y_BOTTOM.
        ''' </summary>
        Private Const X_LEFT As Single = 57
        Private Const X_RIGHT As Single = 538
        Private Const Y_TOP As Single = 37.4
        ''' <summary>
        ''' Where addPage puts the cursor after drawing the running header, so content on every
        ''' ordinary page starts at the same height whatever the header's size.
        ''' </summary>
        Private Const Y_TOP_CONTENT As Single = 60
        Private Const Y_BOTTOM As Single = 800
        ''' <summary>
        ''' Left margin given to note paragraphs so a note is drawn beside its label paragraph on
        ''' the same line rather than below it.
        ''' </summary>
        Private Const X_BEFORE_NOTE As Single = 56
        ''' <summary>
        ''' Vertical gaps added to QP.yCurrent and also summed in the page-break checks. Several
        ''' methods use the literals 10 and 8 instead of these constants, so changing a constant
        ''' does not move those spots.
        ''' </summary>
        Private Const Y_BEFORE_BLOCK As Single = 20
        Private Const Y_BETWEEN_HEADING_AND_HEADING As Single = 10
        Private Const Y_BETWEEN_HEADING_AND_TABLE As Single = 10
        Private Const Y_BETWEEN_TABLE_AND_NOTE As Single = 8
#End Region

#Region "Variables"
        ''' <summary>
        ''' Drawing surface and cursor shared by every method; the instance created here is replaced
        ''' in begin, so begin has to come before any block.
        ''' </summary>
        Private QP As New QPInterface
        Private filePathOutput As String
        ''' <summary>
        ''' Only finishEDU reads this flag; it decides whether the EDU markings are drawn.
        ''' </summary>
        Private isEDU As Boolean = False
        ''' <summary>
        ''' When True, optional sections whose data isBlockEmpty judges empty are skipped instead of
        ''' drawn.
        ''' </summary>
        Private withoutEmptyBlocks As Boolean = False
        ''' <summary>
        ''' Read each time addPage draws the running header and by addBlock_KonecUvod; set it with
        ''' setEvidNo before the first page is added, otherwise earlier headers are drawn without
        ''' it.
        ''' </summary>
        Private evidNo As String = String.Empty
        ''' <summary>
        ''' Counts pages opened through both addPage and addPageFinal; finishEDU marks pages 1 to
        ''' this number.
        ''' </summary>
        Private sumPages As Integer = 0
        ''' <summary>
        ''' Becomes True once the shared B-section heading has been drawn, so the first non-empty B
        ''' section draws it and later ones do not repeat it.
        ''' </summary>
        Private _withBTechnickeSystemy As Boolean = False

        ''' <summary>
        ''' Set when the first part of a B section is skipped as empty; the follow-on methods for
        ''' B1, B2, B4 and B5 read these flags to skip their own part too.
        ''' </summary>
        Private _withoutB1 As Boolean = False
        Private _withoutB2 As Boolean = False
        Private _withoutB3 As Boolean = False
        Private _withoutB4 As Boolean = False
        Private _withoutB5 As Boolean = False
        Private _withoutB6 As Boolean = False

        ''' <summary>
        ''' Set when the recommended-measures block is skipped as empty;
        ''' addBlock_PosouzeniVhodnostiOpatreni then draws nothing.
        ''' </summary>
        Private _withoutDoporucenaOpatreni As Boolean = False

#End Region

#Region "Output functions"
        ''' <summary>
        ''' Stores the drawing surface, the output path (later used to place the pie chart image
        ''' next to the output file) and the two option flags. Every other method draws through QP,
        ''' so this must be called first.
        ''' </summary>
        Public Sub begin(ByVal __QP As QPInterface, ByVal __filePathOutput As String, ByVal __isEDU As Boolean, ByVal __withoutEmptyBlocks As Boolean) Implements IOutput.begin
            QP = __QP
            filePathOutput = __filePathOutput
            isEDU = __isEDU
            withoutEmptyBlocks = __withoutEmptyBlocks
        End Sub

        ''' <summary>
        ''' An empty string leaves the evidence number out of both the running page header and the
        ''' title panel of addBlock_KonecUvod.
        ''' </summary>
        Public Sub setEvidNo(ByVal __evidNo As String)
            evidNo = __evidNo
        End Sub

        ''' <summary>
        ''' Writes a grey right-aligned "str. j / total" label at the top of pages 1 to countPages −
        ''' 2, so the last two pages stay unnumbered while still counted in the total. With 10
        ''' pages, pages 1–8 read "str. 1 / 10" to "str. 8 / 10". When addBlock_KonecUvod and
        ''' addBlock_KonecDoporucenaOpatreni come last, the two skipped pages are the ones they open
        ''' through addPageFinal.
        ''' </summary>
        Public Sub finish() Implements IOutput.finish
            For j As Integer = 1 To QP.countPages - 2
                QP.selectPage(j)
                ' Moves the cursor back to the page top so the label lands in the header area
                ' instead of wherever drawing last stopped on that page.
                QP.yCurrent = QP.yTop
                QP.drawParagraph(New Contents.Paragraph("str. " + j.ToString + " / " + QP.countPages.ToString, New TextSize(9), New AlignHorizontal("right"), New ColorFore("#A0A0A0")), 0)
            Next
        End Sub

        ''' <summary>
        ''' Does nothing unless begin received isEDU True. Otherwise it walks pages 1 to sumPages
        ''' and draws a red band with a thin red line near the left edge, vertical white text inside
        ''' the band and an "EDU" watermark. Call it after the last page has been added, because
        ''' pages added later are not marked.
        ''' </summary>
        Public Sub finishEDU() Implements IOutput.finishEDU
            If isEDU Then
                For i As Integer = 1 To sumPages
                    QP.selectPage(i)

                    ' The band is 17 wide and 380 tall starting at y 191.3; the vertical text
                    ' below uses the same 17×380 box, and its y of 571.3 is 191.3 + 380, the
                    ' band's lower edge.
                    QP.drawRectangle(New ColorBack("#c82a2a"), 16, 191.3, 17, 380)
                    QP.drawRectangle(New ColorBack("#c82a2a"), 24.5, 0, 0.5, 900)

                    QP.drawParagraphVertical(New ParagraphVertical("Vygenerováno výhradně pro nekomerční použití ve školství programem Energie 2013 EDU.", New TextSize(9), New AlignHorizontal("center"), New ColorFore("#FFFFFF")), 16, 571.3, 380, 17)

                    QP.drawWaterMark("EDU")
                Next
            End If
        End Sub
#End Region

#Region "Block Functions"
        ''' <summary>
        ''' Opens the first ordinary page and draws two headings and a table straight below the
        ''' header start, with no page-break check. Like every block method, it measures the block
        ''' with QP.calculateHeights before moving the cursor or reading any height.
        ''' </summary>
        Public Sub addBlock_UcelZpracovaniPrukazu(ByVal D As Dataa.Data)
            Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.UcelZpracovaniPrukazu
            Block.init(D)
            Me.addPage()
            QP.calculateHeights(Block)

            QP.yCurrent += Y_BEFORE_BLOCK
            QP.drawParagraph(Block.Paragraphs.Item(0))

            QP.yCurrent += 30
            QP.drawParagraph(Block.Paragraphs.Item(1))

            QP.yCurrent += 10
            QP.drawTable(Block.Table)
        End Sub

        ''' <summary>
        ''' Continues on the current page directly below the previous block, with no overflow check.
        ''' </summary>
        Public Sub addBlock_IdentifikacniUdajeBudovy(ByVal D As Dataa.Data)
            Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.IdentifikacniUdajeBudovy
            Block.init(D)
            QP.calculateHeights(Block)

            QP.yCurrent += Y_BEFORE_BLOCK
            QP.drawParagraph(Block.Paragraphs.Item(0))

            QP.yCurrent += 10
            QP.drawTable(Block.Table)
        End Sub

        ''' <summary>
        ''' Table only, added on the current page after the usual block gap and without a page-break
        ''' check.
        ''' </summary>
        Public Sub addBlock_TypBudovy(ByVal D As Dataa.Data)
            Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.TypBudovy
            Block.init(D)
            QP.calculateHeights(Block)

            QP.yCurrent += Y_BEFORE_BLOCK
            QP.drawTable(Block.Table)
        End Sub

        ''' <summary>
        ''' Starts a new page and draws the table right at Y_TOP_CONTENT, without the Y_BEFORE_BLOCK
        ''' gap other blocks add.
        ''' </summary>
        Public Sub addBlock_GeometrickeCharakteristikyBudovy(ByVal D As Dataa.Data)
            Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.GeometrickeCharakteristikyBudovy
            Block.init(D)
            Me.addPage()
            QP.calculateHeights(Block)
            QP.drawTable(Block.Table)
        End Sub

        Public Sub addBlock_DruhyEnergieUzivaneVBudove(ByVal D As Dataa.Data)
            Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.DruhyEnergieUzivaneVBudove
            Block.init(D)
            QP.calculateHeights(Block)

            QP.yCurrent += Y_BEFORE_BLOCK
            QP.drawTable(Block.Table)
        End Sub

        Public Sub addBlock_DruhyEnergieDodavaneMimoBudovu(ByVal D As Dataa.Data)
            Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.DruhyEnergieDodavaneMimoBudovu
            Block.init(D)
            QP.calculateHeights(Block)

            QP.yCurrent += Y_BEFORE_BLOCK
            QP.drawTable(Block.Table)
        End Sub

        ''' <summary>
        ''' Draws three stacked headings and a table on a new page, then a label (item 3) with its
        ''' note (item 4) side by side. The note margin is set right after init and before
        ''' QP.calculateHeights, so it is already in place when the block is measured.
        ''' </summary>
        Public Sub addBlock_A1PozadavkyNaSoucinitelProstupuTepla(ByVal D As Dataa.Data)
            Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.A1PozadavkyNaSoucinitelProstupuTepla
            Block.init(D)
            Block.Paragraphs.Item(4).marginLeft = X_BEFORE_NOTE

            Me.addPage()
            QP.calculateHeights(Block)

            QP.drawParagraph(Block.Paragraphs.Item(0))
            QP.yCurrent += 10

            QP.drawParagraph(Block.Paragraphs.Item(1))
            QP.yCurrent += 10

            QP.drawParagraph(Block.Paragraphs.Item(2))
            QP.yCurrent += 10

            QP.drawTable(Block.Table)
            QP.yCurrent += Y_BETWEEN_TABLE_AND_NOTE

            ' Only the note's height is tested here, against yBottom − 15, a tighter margin than
            ' the 30 used for whole-block checks. Example with yBottom 800: cursor 770 after the
            ' table gap and a note 20 high gives 790 > 785, so label and note move to a new page.
            If QP.yCurrent + Block.Paragraphs.Item(4).getHeight > QP.yBottom - 15 Then
                Me.addPage()
            End If

            ' Drawing the label advances the cursor by its height; subtracting that height brings
            ' the cursor back so the indented note starts on the label's line.
            QP.drawParagraph(Block.Paragraphs.Item(3))
            QP.yCurrent -= Block.Paragraphs.Item(3).getHeight
            QP.drawParagraph(Block.Paragraphs.Item(4))
        End Sub

        ''' <summary>
        ''' Keeps the heading with the start of its table: only the heading, the gap and the table's
        ''' heightMin must fit above yBottom − 30, while the rest of the table is left to
        ''' QP.drawTable.
        ''' </summary>
        Public Sub addBlock_A2PozadavkyNaPrumernySoucinitelProstupuTeplaZona(ByVal D As Dataa.Data)
            Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.A2PozadavkyNaPrumernySoucinitelProstupuTeplaZona
            Block.init(D)
            QP.calculateHeights(Block)

            QP.yCurrent += Y_BEFORE_BLOCK

            ' Example with yBottom 800: cursor 720, heading 14, gap 10 and heightMin 40 sum to 784
            ' > 770, so a new page is opened before the heading.
            If QP.yCurrent + Block.Paragraphs.Item(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + Block.Table.heightMin > QP.yBottom - 30 Then
                Me.addPage()
            End If

            QP.drawParagraph(Block.Paragraphs.Item(0))
            ' The literal 10 equals Y_BETWEEN_HEADING_AND_TABLE used in the check above; if they
            ' differ, the check measures a different layout from the one drawn.
            QP.yCurrent += 10

            QP.drawTable(Block.Table)
        End Sub

        ''' <summary>
        ''' Draws a table followed by a label and its indented note (items 0 and 1). Unlike the
        ''' heading blocks, it keeps everything together: the check adds the table's heightAll, the
        ''' 8 gap and the note's height.
        ''' </summary>
        Public Sub addBlock_A2PozadavkyNaPrumernySoucinitelProstupuTeplaBudova(ByVal D As Dataa.Data)
            Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.A2PozadavkyNaPrumernySoucinitelProstupuTeplaBudova
            Block.init(D)
            Block.Paragraphs(1).marginLeft = X_BEFORE_NOTE
            QP.calculateHeights(Block)

            QP.yCurrent += Y_BEFORE_BLOCK

            If QP.yCurrent + Block.Table.heightAll + 8 + Block.Paragraphs(1).getHeight > QP.yBottom - 30 Then
                Me.addPage()
            End If

            QP.drawTable(Block.Table)
            ' This 8, the 8 in the check above and Y_BETWEEN_TABLE_AND_NOTE hold the same value;
            ' the two literals must change together.
            QP.yCurrent += 8
            QP.drawParagraph(Block.Paragraphs.Item(0))
            ' Rewinds by the label's height so the note, indented by X_BEFORE_NOTE, is drawn
            ' beside the label on the same line.
            QP.yCurrent -= Block.Paragraphs.Item(0).getHeight
            QP.drawParagraph(Block.Paragraphs.Item(1))

        End Sub

        ''' <summary>
        ''' Private and called only by the first parts of the B sections, each time from whichever
        ''' non-empty section comes first. The shared heading therefore opens a new page directly
        ''' before that section. It is initialised with the triggering section's D. If every B
        ''' section is skipped as empty, neither the heading nor its page appears.
        ''' </summary>
        Private Sub addBlock_BTechnickeSystemy(ByVal D As Dataa.Data)
            Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.BTechnickeSystemy
            Block.init(D)

            Me.addPage()
            QP.calculateHeights(Block)
            QP.drawParagraph(Block.Paragraphs.Item(0))
            ' Set only after drawing, so the other B methods see that the heading already exists
            ' and skip calling this again.
            _withBTechnickeSystemy = True
        End Sub

        ''' <summary>
        ''' When empty sections are suppressed and this one is empty, nothing is drawn and
        ''' _withoutB1 makes addBlock_B1BPozadavkyNaUcinnostTechnickehoSystemuKVytapeni skip as
        ''' well, so this method must run before that one. Otherwise it draws the shared B heading
        ''' on first use, then a heading, a table and a label/note pair.
        ''' </summary>
        Public Sub addBlock_B1AVytapeni(ByVal D As Dataa.Data)
            ' And does not short-circuit in VB, so isBlockEmpty runs even when withoutEmptyBlocks
            ' is False; only the combined result decides.
            If withoutEmptyBlocks And isBlockEmpty(D) Then
                _withoutB1 = True
            Else
                If Not _withBTechnickeSystemy Then
                    addBlock_BTechnickeSystemy(D)
                End If

                Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.B1AVytapeni
                Block.init(D)
                Block.Paragraphs.Item(2).marginLeft = X_BEFORE_NOTE

                QP.calculateHeights(Block)
                QP.yCurrent += Y_BEFORE_BLOCK

                QP.drawParagraph(Block.Paragraphs.Item(0))

                QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE

                QP.drawTable(Block.Table)
                QP.yCurrent += Y_BETWEEN_TABLE_AND_NOTE

                ' Before the note only item 2's height is checked against yBottom − 15; the
                ' label's height is not added because the label is drawn on the same line as the
                ' note.
                If QP.yCurrent + Block.Paragraphs.Item(2).getHeight > QP.yBottom - 15 Then
                    Me.addPage()
                End If
                QP.drawParagraph(Block.Paragraphs.Item(1))
                ' Same rewind as in addBlock_A1PozadavkyNaSoucinitelProstupuTepla: the note is
                ' drawn on the label's line, indented by X_BEFORE_NOTE.
                QP.yCurrent -= Block.Paragraphs(1).getHeight
                QP.drawParagraph(Block.Paragraphs.Item(2))
            End If
        End Sub

        ''' <summary>
        ''' Skipped whenever the heating section above was skipped as empty. It never draws the
        ''' shared B heading and relies on the earlier section having drawn it. Heading, table and
        ''' note are kept together through heightAll, so a tall table moves to a new page as a
        ''' whole.
        ''' </summary>
        Public Sub addBlock_B1BPozadavkyNaUcinnostTechnickehoSystemuKVytapeni(ByVal D As Dataa.Data)
            If Not _withoutB1 Then
                Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.B1BPozadavkyNaUcinnostTechnickehoSystemuKVytapeni
                Block.init(D)
                Block.Paragraphs.Item(2).marginLeft = X_BEFORE_NOTE

                QP.calculateHeights(Block)
                QP.yCurrent += Y_BEFORE_BLOCK

                ' Example with yBottom 800: cursor 600, heading 14, gap 10, table heightAll 120,
                ' gap 8 and note 30 give 782 > 770, so the whole block starts on a new page.
                If QP.yCurrent + Block.Paragraphs.Item(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + Block.Table.heightAll + Y_BETWEEN_TABLE_AND_NOTE + Block.Paragraphs.Item(2).getHeight > QP.yBottom - 30 Then
                    Me.addPage()
                End If
                QP.drawParagraph(Block.Paragraphs.Item(0))
                QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE

                QP.drawTable(Block.Table)
                QP.yCurrent += Y_BETWEEN_TABLE_AND_NOTE

                QP.drawParagraph(Block.Paragraphs.Item(1))
                QP.yCurrent -= Block.Paragraphs(1).getHeight
                QP.drawParagraph(Block.Paragraphs.Item(2))
            End If
        End Sub

        ''' <summary>
        ''' Same skip rule as the heating section, recorded in _withoutB2 for the follow-on method.
        ''' Only a heading and a table are drawn, and the heading is kept with the table's
        ''' heightMin.
        ''' </summary>
        Public Sub addBlock_B2AChlazeni(ByVal D As Dataa.Data)
            If withoutEmptyBlocks And isBlockEmpty(D) Then
                _withoutB2 = True
            Else
                If Not _withBTechnickeSystemy Then
                    addBlock_BTechnickeSystemy(D)
                End If

                Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.B2AChlazeni
                Block.init(D)
                QP.calculateHeights(Block)

                QP.yCurrent += Y_BEFORE_BLOCK

                If QP.yCurrent + Block.Paragraphs.Item(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + Block.Table.heightMin > QP.yBottom - 30 Then
                    Me.addPage()
                End If

                QP.drawParagraph(Block.Paragraphs.Item(0))
                QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE

                QP.drawTable(Block.Table)
            End If
        End Sub

        ''' <summary>
        ''' Counterpart of addBlock_B1BPozadavkyNaUcinnostTechnickehoSystemuKVytapeni for this
        ''' section: skipped when _withoutB2 is set, and kept together as a whole block.
        ''' </summary>
        Public Sub addBlock_B2BPozadavkyNaUcinnostTechnickehoSystemuChlazeni(ByVal D As Dataa.Data)
            If Not _withoutB2 Then
                Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.B2BPozadavkyNaUcinnostTechnickehoSystemuChlazeni
                Block.init(D)
                Block.Paragraphs.Item(2).marginLeft = X_BEFORE_NOTE

                QP.calculateHeights(Block)
                QP.yCurrent += Y_BEFORE_BLOCK

                If QP.yCurrent + Block.Paragraphs.Item(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + Block.Table.heightAll + Y_BETWEEN_TABLE_AND_NOTE + Block.Paragraphs.Item(2).getHeight > QP.yBottom - 30 Then
                    Me.addPage()
                End If
                QP.drawParagraph(Block.Paragraphs.Item(0))
                QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE

                QP.drawTable(Block.Table)
                QP.yCurrent += Y_BETWEEN_TABLE_AND_NOTE

                QP.drawParagraph(Block.Paragraphs.Item(1))
                QP.yCurrent -= Block.Paragraphs(1).getHeight
                QP.drawParagraph(Block.Paragraphs.Item(2))
            End If
        End Sub

        ''' <summary>
        ''' Skip and shared-heading logic as in the other first parts; the empty case only records
        ''' _withoutB3 and draws nothing.
        ''' </summary>
        Public Sub addBlock_B3Vetrani(ByVal D As Dataa.Data)
            If withoutEmptyBlocks And isBlockEmpty(D) Then
                _withoutB3 = True
            Else
                If Not _withBTechnickeSystemy Then
                    addBlock_BTechnickeSystemy(D)
                End If

                Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.B3Vetrani
                Block.init(D)

                QP.calculateHeights(Block)
                QP.yCurrent += Y_BEFORE_BLOCK

                If QP.yCurrent + Block.Paragraphs.Item(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + Block.Table.heightMin > QP.yBottom - 30 Then
                    Me.addPage()
                End If
                QP.drawParagraph(Block.Paragraphs.Item(0))
                QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE

                QP.drawTable(Block.Table)
            End If
        End Sub

        ''' <summary>
        ''' Its skip sets _withoutB4, which also suppresses
        ''' addBlock_B4UpravaVlhkostiVzduchuOdvlhceni, so both parts appear or vanish together based
        ''' on this block's data alone.
        ''' </summary>
        Public Sub addBlock_B4UpravaVlhkostiVzduchuVlhceni(ByVal D As Dataa.Data)
            If withoutEmptyBlocks And isBlockEmpty(D) Then
                _withoutB4 = True
            Else
                If Not _withBTechnickeSystemy Then
                    addBlock_BTechnickeSystemy(D)
                End If

                Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.B4UpravaVlhkostiVzduchuVlhceni
                Block.init(D)
                QP.calculateHeights(Block)

                QP.yCurrent += Y_BEFORE_BLOCK

                If QP.yCurrent + Block.Paragraphs.Item(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + Block.Table.heightMin > QP.yBottom - 30 Then
                    Me.addPage()
                End If
                QP.drawParagraph(Block.Paragraphs.Item(0))
                QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE

                QP.drawTable(Block.Table)
            End If
        End Sub

        ''' <summary>
        ''' Has no heading paragraph. Only the table's heightMin is tested, so the table starts on
        ''' the first page where at least its minimum fits.
        ''' </summary>
        Public Sub addBlock_B4UpravaVlhkostiVzduchuOdvlhceni(ByVal D As Dataa.Data)
            If Not _withoutB4 Then
                Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.B4UpravaVlhkostiVzduchuOdvlhceni
                Block.init(D)
                QP.calculateHeights(Block)

                QP.yCurrent += Y_BEFORE_BLOCK

                If QP.yCurrent + Block.Table.heightMin > QP.yBottom - 30 Then
                    Me.addPage()
                End If
                QP.drawTable(Block.Table)
            End If
        End Sub

        ''' <summary>
        ''' Combines both kinds of check: heading plus table heightMin before drawing, then a
        ''' separate note check after the table, because a long table can leave too little room for
        ''' the note.
        ''' </summary>
        Public Sub addBlock_B5APripravaTepleVody(ByVal D As Dataa.Data)
            If withoutEmptyBlocks And isBlockEmpty(D) Then
                _withoutB5 = True
            Else
                If Not _withBTechnickeSystemy Then
                    addBlock_BTechnickeSystemy(D)
                End If

                Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.B5APripravaTepleVody
                Block.init(D)
                Block.Paragraphs.Item(2).marginLeft = X_BEFORE_NOTE

                QP.calculateHeights(Block)
                QP.yCurrent += Y_BEFORE_BLOCK

                If QP.yCurrent + Block.Paragraphs.Item(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + Block.Table.heightMin > QP.yBottom - 30 Then
                    Me.addPage()
                End If

                QP.drawParagraph(Block.Paragraphs.Item(0))
                QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE

                QP.drawTable(Block.Table)
                QP.yCurrent += Y_BETWEEN_TABLE_AND_NOTE

                If QP.yCurrent + Block.Paragraphs.Item(2).getHeight > QP.yBottom - 15 Then
                    Me.addPage()
                End If
                QP.drawParagraph(Block.Paragraphs.Item(1))
                QP.yCurrent -= Block.Paragraphs(1).getHeight
                QP.drawParagraph(Block.Paragraphs.Item(2))
            End If
        End Sub

        ''' <summary>
        ''' Counterpart of the other efficiency blocks: skipped when _withoutB5 is set, and heading,
        ''' table and note are moved together if they do not all fit.
        ''' </summary>
        Public Sub addBlock_B5BPozadavkyNaUcinnostTechnickehoSystemuKPripraveTepleVody(ByVal D As Dataa.Data)
            If Not _withoutB5 Then
                Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.B5BPozadavkyNaUcinnostTechnickehoSystemuKPripraveTepleVody
                Block.init(D)
                Block.Paragraphs.Item(2).marginLeft = X_BEFORE_NOTE

                QP.calculateHeights(Block)
                QP.yCurrent += Y_BEFORE_BLOCK

                If QP.yCurrent + Block.Paragraphs.Item(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + Block.Table.heightAll + Y_BETWEEN_TABLE_AND_NOTE + Block.Paragraphs.Item(2).getHeight > QP.yBottom - 30 Then
                    Me.addPage()
                End If
                QP.drawParagraph(Block.Paragraphs.Item(0))
                QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE

                QP.drawTable(Block.Table)
                QP.yCurrent += Y_BETWEEN_TABLE_AND_NOTE

                QP.drawParagraph(Block.Paragraphs.Item(1))
                QP.yCurrent -= Block.Paragraphs(1).getHeight
                QP.drawParagraph(Block.Paragraphs.Item(2))
            End If
        End Sub

        ''' <summary>
        ''' Same pattern as the other first parts; an empty block only records _withoutB6, and a
        ''' drawn one keeps its heading with the table's heightMin.
        ''' </summary>
        Public Sub addBlock_B6Osvetleni(ByVal D As Dataa.Data)
            If withoutEmptyBlocks And isBlockEmpty(D) Then
                _withoutB6 = True
            Else
                If Not _withBTechnickeSystemy Then
                    addBlock_BTechnickeSystemy(D)
                End If

                Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.B6Osvetleni
                Block.init(D)

                QP.calculateHeights(Block)
                QP.yCurrent += Y_BEFORE_BLOCK

                If QP.yCurrent + Block.Paragraphs.Item(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + Block.Table.heightMin > QP.yBottom - 30 Then
                    Me.addPage()
                End If
                QP.drawParagraph(Block.Paragraphs.Item(0))
                QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE

                QP.drawTable(Block.Table)
            End If
        End Sub

        ''' <summary>
        ''' Always starts a new page and stacks two headings, separated by
        ''' Y_BETWEEN_HEADING_AND_HEADING, above the table, with no overflow check.
        ''' </summary>
        Public Sub addBlock_ASeznamUvazovanychZonADilciDodaneEnergieVBudove(ByVal D As Dataa.Data)
            Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.ASeznamUvazovanychZonADilciDodaneEnergieVBudove
            Block.init(D)

            Me.addPage()
            QP.calculateHeights(Block)
            QP.drawParagraph(Block.Paragraphs.Item(0))
            QP.yCurrent += Y_BETWEEN_HEADING_AND_HEADING

            QP.drawParagraph(Block.Paragraphs.Item(1))
            QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE

            QP.drawTable(Block.Table)
        End Sub

        ''' <summary>
        ''' This block and the heading-plus-table blocks after it up to
        ''' addBlock_HHodnotyProVytvoreniHranicKlasifikacnichTrid keep the whole table with its
        ''' heading through heightAll. Each therefore starts a new page unless it fits completely
        ''' above yBottom − 30.
        ''' </summary>
        Public Sub addBlock_BDilciDodaneEnergie(ByVal D As Dataa.Data)
            Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.BDilciDodaneEnergie
            Block.init(D)

            QP.calculateHeights(Block)
            QP.yCurrent += Y_BEFORE_BLOCK

            If QP.yCurrent + Block.Paragraphs.Item(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + Block.Table.heightAll > QP.yBottom - 30 Then
                Me.addPage()
            End If
            QP.drawParagraph(Block.Paragraphs.Item(0))
            QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE

            QP.drawTable(Block.Table)
        End Sub

        Public Sub addBlock_CVyrobnaEnergieUmistenaVBudove(ByVal D As Dataa.Data)
            Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.CVyrobnaEnergieUmistenaVBudove
            Block.init(D)

            QP.calculateHeights(Block)
            QP.yCurrent += Y_BEFORE_BLOCK

            If QP.yCurrent + Block.Paragraphs.Item(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + Block.Table.heightAll > QP.yBottom - 30 Then
                Me.addPage()
            End If
            QP.drawParagraph(Block.Paragraphs.Item(0))
            QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE

            QP.drawTable(Block.Table)
        End Sub

        Public Sub addBlock_DRozdeleniDilcichDodanychEnergii(ByVal D As Dataa.Data)
            Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.DRozdeleniDilcichDodanychEnergii
            Block.init(D)

            QP.calculateHeights(Block)
            QP.yCurrent += Y_BEFORE_BLOCK

            If QP.yCurrent + Block.Paragraphs.Item(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + Block.Table.heightAll > QP.yBottom - 30 Then
                Me.addPage()
            End If
            QP.drawParagraph(Block.Paragraphs.Item(0))
            QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE

            QP.drawTable(Block.Table)
        End Sub

        Public Sub addBlock_EPozadavekNaCelkovouDodanouEnergii(ByVal D As Dataa.Data)
            Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.EPozadavekNaCelkovouDodanouEnergii
            Block.init(D)

            QP.calculateHeights(Block)
            QP.yCurrent += Y_BEFORE_BLOCK

            If QP.yCurrent + Block.Paragraphs.Item(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + Block.Table.heightAll > QP.yBottom - 30 Then
                Me.addPage()
            End If
            QP.drawParagraph(Block.Paragraphs.Item(0))
            QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE

            QP.drawTable(Block.Table)
        End Sub

        Public Sub addBlock_FPozadavekNaNeobnovitelnouPrimarniEnergii(ByVal D As Dataa.Data)
            Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.FPozadavekNaNeobnovitelnouPrimarniEnergii
            Block.init(D)

            QP.calculateHeights(Block)
            QP.yCurrent += Y_BEFORE_BLOCK

            If QP.yCurrent + Block.Paragraphs.Item(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + Block.Table.heightAll > QP.yBottom - 30 Then
                Me.addPage()
            End If
            QP.drawParagraph(Block.Paragraphs.Item(0))
            QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE

            QP.drawTable(Block.Table)

        End Sub

        Public Sub addBlock_GPrimarniEnergieHodnoceneBudovy(ByVal D As Dataa.Data)
            Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.GPrimarniEnergieHodnoceneBudovy
            Block.init(D)

            QP.calculateHeights(Block)
            QP.yCurrent += Y_BEFORE_BLOCK

            If QP.yCurrent + Block.Paragraphs.Item(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + Block.Table.heightAll > QP.yBottom - 30 Then
                Me.addPage()
            End If
            QP.drawParagraph(Block.Paragraphs.Item(0))
            QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE

            QP.drawTable(Block.Table)
        End Sub

        Public Sub addBlock_HHodnotyProVytvoreniHranicKlasifikacnichTrid(ByVal D As Dataa.Data)
            Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.HHodnotyProVytvoreniHranicKlasifikacnichTrid
            Block.init(D)

            QP.calculateHeights(Block)
            QP.yCurrent += Y_BEFORE_BLOCK

            If QP.yCurrent + Block.Paragraphs.Item(0).getHeight + Y_BETWEEN_HEADING_AND_TABLE + Block.Table.heightAll > QP.yBottom - 30 Then
                Me.addPage()
            End If
            QP.drawParagraph(Block.Paragraphs.Item(0))
            QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE

            QP.drawTable(Block.Table)
        End Sub

        ''' <summary>
        ''' Always starts a new page. No overflow check follows, so a long table's length is left
        ''' entirely to QP.drawTable.
        ''' </summary>
        Public Sub addBlock_AnalyzaProveditelnosti(ByVal D As Dataa.Data)
            Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.AnalyzaProveditelnosti
            Block.init(D)

            Me.addPage()
            QP.calculateHeights(Block)

            QP.drawParagraph(Block.Paragraphs.Item(0))
            QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE

            QP.drawTable(Block.Table)
        End Sub

        ''' <summary>
        ''' An empty block sets _withoutDoporucenaOpatreni, so addBlock_PosouzeniVhodnostiOpatreni
        ''' called afterwards is skipped too. A drawn block always starts a new page.
        ''' </summary>
        Public Sub addBlock_DoporucenaOpatreni(ByVal D As Dataa.Data)
            If withoutEmptyBlocks And isBlockEmpty(D) Then
                _withoutDoporucenaOpatreni = True
            Else
                Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.DoporucenaOpatreni
                Block.init(D)

                Me.addPage()
                QP.calculateHeights(Block)
                QP.drawParagraph(Block.Paragraphs.Item(0))
                QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE

                QP.drawTable(Block.Table)
            End If
        End Sub

        ''' <summary>
        ''' Gives its table a page of its own. It depends on addBlock_DoporucenaOpatreni having run
        ''' first, since only that call can set the skip flag.
        ''' </summary>
        Public Sub addBlock_PosouzeniVhodnostiOpatreni(ByVal D As Dataa.Data)
            If Not _withoutDoporucenaOpatreni Then
                Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.PosouzeniVhodnostiOpatreni
                Block.init(D)

                Me.addPage()

                QP.calculateHeights(Block)
                QP.drawTable(Block.Table)
            End If
        End Sub

        ''' <summary>
        ''' Always starts a new page, then a heading and table; the following specialist, date and
        ''' note blocks continue below it on the same page.
        ''' </summary>
        Public Sub addBlock_ZaverecneHodnoceniEnergetickehoSpecialisty(ByVal D As Dataa.Data)
            Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.ZaverecneHodnoceniEnergetickehoSpecialisty
            Block.init(D)

            Me.addPage()
            QP.calculateHeights(Block)

            QP.drawParagraph(Block.Paragraphs.Item(0))
            QP.yCurrent += Y_BETWEEN_HEADING_AND_TABLE

            QP.drawTable(Block.Table)
        End Sub

        ''' <summary>
        ''' Follows the previous block after a fixed 15 gap with no page-break check, so whether it
        ''' fits depends on what came before on the page.
        ''' </summary>
        Public Sub addBlock_IdentifikacniUdajeEnergetickehoSpecialisty(ByVal D As Dataa.Data)
            Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.IdentifikacniUdajeEnergetickehoSpecialisty
            Block.init(D)

            QP.calculateHeights(Block)
            QP.yCurrent += 15

            QP.drawParagraph(Block.Paragraphs.Item(0))
            QP.yCurrent += 10

            QP.drawTable(Block.Table)
        End Sub

        ''' <summary>
        ''' Ends by drawing addBlock_ZdrojInformaci with the same D, so a caller that also calls
        ''' addBlock_ZdrojInformaci directly gets that table twice.
        ''' </summary>
        Public Sub addBlock_DatumVypracovaniPrukazu(ByVal D As Dataa.Data)
            Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.DatumVypracovaniPrukazu
            Block.init(D)

            QP.calculateHeights(Block)
            QP.yCurrent += 15

            QP.drawParagraph(Block.Paragraphs.Item(0))
            QP.yCurrent += 10

            QP.drawTable(Block.Table)

            addBlock_ZdrojInformaci(D)
        End Sub

        ''' <summary>
        ''' Table only, with no heading and no overflow check; when reached through
        ''' addBlock_DatumVypracovaniPrukazu it reads that block's data.
        ''' </summary>
        Public Sub addBlock_ZdrojInformaci(ByVal D As Dataa.Data)
            Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.ZdrojInformaci
            Block.init(D)

            QP.calculateHeights(Block)
            QP.yCurrent += 15

            QP.drawTable(Block.Table)
        End Sub

        ''' <summary>
        ''' Heading and table after a fixed 15 gap, again without a page-break check.
        ''' </summary>
        Public Sub addBlock_Poznamky(ByVal D As Dataa.Data)
            Dim Block As New Outputs.Blocks.ProtokolEnergetickeNarocnostiBudovy2013.Poznamky
            Block.init(D)

            QP.calculateHeights(Block)
            QP.yCurrent += 15

            QP.drawParagraph(Block.Paragraphs.Item(0))
            QP.yCurrent += 10

            QP.drawTable(Block.Table)
        End Sub

        ''' <summary>
        ''' Opens an unnumbered final page without the running header, since addPageFinal neither
        ''' draws it nor resets the cursor. It then draws the title panel at fixed pixel positions:
        ''' a data box on the left and a framed image box on the right. D rows 1–6 column 1 fill the
        ''' fields, and row 7 column 1 is the image path.
        ''' </summary>
        Public Sub addBlock_KonecUvod(ByVal D As Dataa.Data)
            Me.addPageFinal()

            'stínování
            QP.drawRectanglePx(New ColorBack("#5C5C5C"), X_LEFT, 69, 680, 311)

            ' Each frame is a darker rectangle with a lighter one drawn 4 px inside on every side,
            ' e.g. 57,69 680×311 then 61,73 672×303. Later rectangles cover earlier ones, so the
            ' drawing order cannot change.
            QP.drawRectanglePx(New ColorBack("#EBEBEB"), 61, 73, 672, 303)

            ' The left data box ends at x 433 (65 + 368), exactly where the right box's shadow
            ' begins.
            QP.drawRectanglePx(New ColorBack("848484"), 65, 177, 368, 196)
            QP.drawRectanglePx(New ColorBack("#FFFFFF"), 66, 178, 367, 194)

            QP.drawRectanglePx(New ColorBack("#5C5C5C"), 433, 177, 297, 196)
            QP.drawRectanglePx(New ColorBack("#EBEBEB"), 437, 181, 289, 188)

            QP.drawRectanglePx(New ColorBack("#808080"), 442, 186, 279, 180)
            QP.drawRectanglePx(New ColorBack("#FFFFFF"), 443, 187, 277, 178)

            'nápis
            QP.drawParagraphPx(New Paragraph("<b>PRŮKAZ ENERGETICKÉ NÁROČNOSTI BUDOVY</b>", New TextSize(20), New AlignHorizontal("center")), 61, 98, 672)
            QP.drawParagraphPx(New Paragraph("<b>vydaný podle zákona č. 406/2000 Sb., o hospodaření energií, a vyhlášky č. 78/2013 Sb., o energetické náročnosti budov</b>", New TextSize(8), New AlignHorizontal("center"), New ColorFore("#848484")), 61, 135, 672)
            ' The evidence-number line is drawn only when evidNo is non-empty, leaving its row
            ' blank otherwise.
            If evidNo <> String.Empty Then
                QP.drawParagraphPx(New Paragraph("<b>evid. č.: " + evidNo + "</b>", New TextSize(8), New AlignHorizontal("center"), New ColorFore("#848484")), 61, 150, 672)
            End If

            'formulář údaje
            QP.drawParagraphPx(New Paragraph("<b>Ulice, číslo:</b>", New TextSize(9), New AlignHorizontal("left")), 77, 203, 200)
            QP.drawParagraphPx(New Paragraph("<b>PSČ, místo:</b>", New TextSize(9), New AlignHorizontal("left")), 77, 228, 200)
            QP.drawParagraphPx(New Paragraph("<b>Typ budovy:</b>", New TextSize(9), New AlignHorizontal("left")), 77, 253, 200)
            QP.drawParagraphPx(New Paragraph("<b>Plocha obálky budovy:</b>", New TextSize(9), New AlignHorizontal("left")), 77, 278, 200)
            QP.drawParagraphPx(New Paragraph("<b>Objemový faktor tvaru A/V:</b>", New TextSize(9), New AlignHorizontal("left")), 77, 303, 200)
            QP.drawParagraphPx(New Paragraph("<b>Energeticky vztažná plocha:</b>", New TextSize(9), New AlignHorizontal("left")), 77, 328, 200)

            ' Unit labels sit at x 351, just right of the value column filled below.
            QP.drawParagraphPx(New Paragraph("<b>m<sup>2</sup></b>", New TextSize(9), New AlignHorizontal("left")), 351, 278, 200)
            QP.drawParagraphPx(New Paragraph("<b>m<sup>2</sup>/m<sup>3</sup></b>", New TextSize(9), New AlignHorizontal("left")), 351, 303, 200)
            QP.drawParagraphPx(New Paragraph("<b>m<sup>2</sup></b>", New TextSize(9), New AlignHorizontal("left")), 351, 328, 200)
            'údaje
            QP.drawTextBox(New TextBox(D.Value(1, 1), New TextSize(8), New AlignHorizontal("left"), New ColorFore("#000000")), QP.px2pt(160), QP.px2pt(200), 195, 14)
            ' Unlike the Px calls, drawTextBox gets its position through QP.px2pt, while the
            ' 195×14 size is passed unconverted.
            QP.drawTextBox(New TextBox(D.Value(2, 1), New TextSize(8), New AlignHorizontal("left"), New ColorFore("#000000")), QP.px2pt(160), QP.px2pt(225), 195, 14)
            QP.drawTextBox(New TextBox(D.Value(3, 1), New TextSize(8), New AlignHorizontal("left"), New ColorFore("#000000")), QP.px2pt(160), QP.px2pt(250), 195, 14)

            ' Right-aligned in a 97-wide column starting at x 250, so the numbers end at x 347,
            ' just left of the unit labels at x 351.
            QP.drawParagraphPx(New Paragraph("<b>" + D.Value(4, 1) + "</b>", New TextSize(9), New AlignHorizontal("right")), 250, 278, 97)
            QP.drawParagraphPx(New Paragraph("<b>" + D.Value(5, 1) + "</b>", New TextSize(9), New AlignHorizontal("right")), 250, 303, 97)
            QP.drawParagraphPx(New Paragraph("<b>" + D.Value(6, 1) + "</b>", New TextSize(9), New AlignHorizontal("right")), 250, 328, 97)
            'obrázek
            QP.drawImagePx(D.Value(7, 1), 445 + 12, 167 + 27, 248, 162)
        End Sub

        ''' <summary>
        ''' Adds no page. It draws onto the current page below the KonecUvod panel, whose shadow
        ''' ends at y 380 (69 + 311), starting at 387. It draws two class scales: a left one keyed
        ''' A–G and driven by D row 2, and a right one keyed 1–7 and driven by D row 4. In each row,
        ''' column 1 is the computed class, column 2 the value printed on its marker and column 3
        ''' the recommended class.
        ''' </summary>
        Public Sub addBlock_KonecEnergetickaNarocnostBudovy(ByVal D As Dataa.Data)
            'stínování
            QP.drawRectanglePx(New ColorBack("#5C5C5C"), X_LEFT, 387, 680, 680)

            QP.drawRectanglePx(New ColorBack("#EBEBEB"), 61, 391, 672, 672)

            QP.drawRectanglePx(New ColorBack("#D2D2D2"), 65, 462, 663, 49)
            QP.drawRectanglePx(New ColorBack("#FFFFFF"), 65, 511, 663, 546)

            ' Grid lines are 1-px rectangles; the horizontals at y 462, 510, 1003 and 1056 split
            ' the header, the unit row, the scale area and the totals row.
            QP.drawRectanglePx(New ColorBack("#848484"), 65, 462, 663, 1)
            QP.drawRectanglePx(New ColorBack("#848484"), 65, 510, 663, 1)
            QP.drawRectanglePx(New ColorBack("#848484"), 65, 1003, 663, 1)
            QP.drawRectanglePx(New ColorBack("#848484"), 65, 1056, 663, 1)
            QP.drawLineHorizontalDashedPx(New ColorBack("#848484"), 65, 538, 663, 1)

            QP.drawRectanglePx(New ColorBack("#848484"), 65, 462, 1, 595)
            QP.drawRectanglePx(New ColorBack("#848484"), 292, 1003, 1, 54)
            QP.drawRectanglePx(New ColorBack("#848484"), 727, 462, 1, 595)

            QP.drawLineVerticalDashedPx(New ColorBack("#848484"), 443, 462, 1, 48)
            QP.drawLineVerticalDashedPx(New ColorBack("#848484"), 443, 538, 1, 519)

            'názvy
            QP.drawParagraphPx(New Paragraph("<b>ENERGETICKÁ NÁROČNOST BUDOVY</b>", New TextSize(19), New AlignHorizontal("center")), 61, 414, 672)
            QP.drawParagraphPx(New Paragraph("<b>Celková dodaná energie</b>", New TextSize(12), New AlignHorizontal("center")), 66, 469, 377)
            QP.drawParagraphPx(New Paragraph("(Energie na vstupu do budovy)", New TextSize(9), New AlignHorizontal("center")), 66, 487, 377)
            QP.drawParagraphPx(New Paragraph("<b>Neobnovitelná primární energie</b>", New TextSize(12), New AlignHorizontal("center")), 444, 469, 283)
            QP.drawParagraphPx(New Paragraph("(Vliv provozu budovy na životní prostředí)", New TextSize(9), New AlignHorizontal("center")), 444, 487, 283)

            QP.drawParagraphPx(New Paragraph("<b>Měrné hodnoty</b>", New TextSize(11), New AlignHorizontal("left")), 302, 517, 200)
            QP.drawParagraphPx(New Paragraph("kWh/(m<sup>2</sup>·rok)", New TextSize(9), New AlignHorizontal("left")), 424, 519, 200)

            'obrázky
            QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/celkova-dodana-energie.png", 86, 566)
            QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/neobnovitelna-primarni-energie.png", 466, 568)

            ' Marker row tops for the left scale keyed by class letter. The same dictionary later
            ' positions the value text, so the class letters in D must be among these keys.
            Dim yLs As New Dictionary(Of String, Integer)
            yLs.Add("A", 575)
            yLs.Add("B", 636)
            yLs.Add("C", 694)
            yLs.Add("D", 753)
            yLs.Add("E", 811)
            yLs.Add("F", 871)
            yLs.Add("G", 928)

            ' Each class row gets exactly one marker image. The computed class takes priority when
            ' it equals the recommended one, so that row shows the computed marker, and a row
            ' matching neither gets the empty marker.
            For Each iL As KeyValuePair(Of String, Integer) In yLs
                If iL.Key = D.Value(2, 1) Then
                    QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/stitek-L-vypoctena.png", 299, iL.Value)
                ElseIf iL.Key = D.Value(2, 3) Then
                    QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/stitek-L-doporucena.png", 299, iL.Value)
                Else
                    QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/stitek-L-prazdny.png", 299, iL.Value)
                End If
            Next

            ' Right scale rows are keyed by the strings "1" to "7" and compared with D row 4; they
            ' share the left scale's y values except the first row, which sits 2 px lower.
            Dim yRs As New Dictionary(Of String, Integer)
            yRs.Add("1", 577)
            yRs.Add("2", 636)
            yRs.Add("3", 694)
            yRs.Add("4", 753)
            yRs.Add("5", 811)
            yRs.Add("6", 871)
            yRs.Add("7", 928)

            For Each iR As KeyValuePair(Of String, Integer) In yRs
                If iR.Key = D.Value(4, 1) Then
                    QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/stitek-L-vypoctena.png", 592, iR.Value)
                ElseIf iR.Key = D.Value(4, 3) Then
                    QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/stitek-L-doporucena.png", 592, iR.Value)
                Else
                    QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/stitek-L-prazdny.png", 592, iR.Value)
                End If
            Next

            ' Class boundary values from D row 1 columns 1–6 are placed between the left markers;
            ' their x steps from 235 to 283 as the rows go down.
            QP.drawParagraphPx(New Paragraph(D.Value(1, 1), New TextSize(8), New AlignHorizontal("left"), New ColorFore("#545454")), 235, 614, 40)
            QP.drawParagraphPx(New Paragraph(D.Value(1, 2), New TextSize(8), New AlignHorizontal("left"), New ColorFore("#545454")), 243, 671, 40)
            QP.drawParagraphPx(New Paragraph(D.Value(1, 3), New TextSize(8), New AlignHorizontal("left"), New ColorFore("#545454")), 252, 731, 40)
            QP.drawParagraphPx(New Paragraph(D.Value(1, 4), New TextSize(8), New AlignHorizontal("left"), New ColorFore("#545454")), 263, 790, 40)
            QP.drawParagraphPx(New Paragraph(D.Value(1, 5), New TextSize(8), New AlignHorizontal("left"), New ColorFore("#545454")), 273, 849, 40)
            QP.drawParagraphPx(New Paragraph(D.Value(1, 6), New TextSize(8), New AlignHorizontal("left"), New ColorFore("#545454")), 283, 908, 40)

            ' When computed and recommended classes coincide, one white label "value / Dop." goes
            ' on the computed marker. Otherwise the value goes there and, if a recommended class
            ' is given, a black "Dop." goes on its row. yLs(...) throws KeyNotFoundException when
            ' D row 2 column 1, or a non-empty column 3, is not a letter A–G.
            If D.Value(2, 1) = D.Value(2, 3) Then
                QP.drawParagraphPx(New Paragraph("<b>" + D.Value(2, 2) + " / Dop.</b>", New TextSize(12), New AlignHorizontal("center"), New ColorFore("#FFFFFF")), 310, yLs(D.Value(2, 1)) + 6, 94)
            Else
                QP.drawParagraphPx(New Paragraph("<b>" + D.Value(2, 2) + "</b>", New TextSize(12), New AlignHorizontal("center"), New ColorFore("#FFFFFF")), 310, yLs(D.Value(2, 1)) + 6, 94)
                If D.Value(2, 3) <> String.Empty Then
                    QP.drawParagraphPx(New Paragraph("<b>Dop.</b>", New TextSize(12), New AlignHorizontal("center"), New ColorFore("#000000")), 310, yLs(D.Value(2, 3)) + 5, 94)
                End If
            End If

            ' Class letters are painted in light grey at x 413, over the right part of the marker
            ' column.
            QP.drawParagraphPx(New Paragraph("<b>A</b>", New TextSize(15), New AlignHorizontal("left"), New ColorFore("#EBEBEB")), 413, 580, 20)
            QP.drawParagraphPx(New Paragraph("<b>B</b>", New TextSize(15), New AlignHorizontal("left"), New ColorFore("#EBEBEB")), 413, 640, 20)
            QP.drawParagraphPx(New Paragraph("<b>C</b>", New TextSize(15), New AlignHorizontal("left"), New ColorFore("#EBEBEB")), 413, 698, 20)
            QP.drawParagraphPx(New Paragraph("<b>D</b>", New TextSize(15), New AlignHorizontal("left"), New ColorFore("#EBEBEB")), 413, 756, 20)
            QP.drawParagraphPx(New Paragraph("<b>E</b>", New TextSize(15), New AlignHorizontal("left"), New ColorFore("#EBEBEB")), 413, 815, 20)
            QP.drawParagraphPx(New Paragraph("<b>F</b>", New TextSize(15), New AlignHorizontal("left"), New ColorFore("#EBEBEB")), 413, 874, 20)
            QP.drawParagraphPx(New Paragraph("<b>G</b>", New TextSize(15), New AlignHorizontal("left"), New ColorFore("#EBEBEB")), 413, 931, 20)

            ' Right-scale boundary values from D row 3 all share x 564 instead of stepping like
            ' the left ones.
            QP.drawParagraphPx(New Paragraph(D.Value(3, 1), New TextSize(8), New AlignHorizontal("left"), New ColorFore("#545454")), 564, 614, 40)
            QP.drawParagraphPx(New Paragraph(D.Value(3, 2), New TextSize(8), New AlignHorizontal("left"), New ColorFore("#545454")), 564, 672, 40)
            QP.drawParagraphPx(New Paragraph(D.Value(3, 3), New TextSize(8), New AlignHorizontal("left"), New ColorFore("#545454")), 564, 731, 40)
            QP.drawParagraphPx(New Paragraph(D.Value(3, 4), New TextSize(8), New AlignHorizontal("left"), New ColorFore("#545454")), 564, 788, 40)
            QP.drawParagraphPx(New Paragraph(D.Value(3, 5), New TextSize(8), New AlignHorizontal("left"), New ColorFore("#545454")), 564, 847, 40)
            QP.drawParagraphPx(New Paragraph(D.Value(3, 6), New TextSize(8), New AlignHorizontal("left"), New ColorFore("#545454")), 564, 905, 40)

            ' Same label logic for the right scale, looked up in yRs, so D row 4 columns 1 and 3
            ' must be "1" to "7" when used as keys.
            If D.Value(4, 1) = D.Value(4, 3) Then
                QP.drawParagraphPx(New Paragraph("<b>" + D.Value(4, 2) + " / Dop.</b>", New TextSize(12), New AlignHorizontal("center"), New ColorFore("#FFFFFF")), 604, yRs(D.Value(4, 1)) + 6, 94)
            Else
                QP.drawParagraphPx(New Paragraph("<b>" + D.Value(4, 2) + "</b>", New TextSize(12), New AlignHorizontal("center"), New ColorFore("#FFFFFF")), 604, yRs(D.Value(4, 1)) + 6, 94)
                If D.Value(4, 3) <> String.Empty Then
                    QP.drawParagraphPx(New Paragraph("<b>Dop.</b>", New TextSize(12), New AlignHorizontal("center"), New ColorFore("#000000")), 604, yRs(D.Value(4, 3)) + 5, 94)
                End If
            End If

            ' Whole-building totals from D row 5 columns 1 and 2 go under each scale at x 310 and
            ' 604, the same x as the marker labels above.
            QP.drawParagraphPx(New Paragraph("<b>Hodnoty pro celou budovu</b>", New TextSize(11), New AlignHorizontal("center")), 66, 1015, 226)
            QP.drawParagraphPx(New Paragraph("MWh/rok", New TextSize(9), New AlignHorizontal("center")), 66, 1032, 226)
            QP.drawParagraphPx(New Paragraph("<b>" + D.Value(5, 1) + "</b>", New TextSize(12), New AlignHorizontal("center"), New ColorFore("#000000")), 310, 1020, 94)
            QP.drawParagraphPx(New Paragraph("<b>" + D.Value(5, 2) + "</b>", New TextSize(12), New AlignHorizontal("center"), New ColorFore("#000000")), 604, 1020, 94)
        End Sub

        ''' <summary>
        ''' Opens the second unnumbered final page and draws the left panel. It holds a table with a
        ''' 48-px header and ten 28-px rows: labels on the left, a checkbox per row on the right. D
        ''' rows 1–9 column 1 feed the checkboxes; row 10 has free text in column 1 and its checkbox
        ''' value in column 2.
        ''' </summary>
        Public Sub addBlock_KonecDoporucenaOpatreni(ByVal D As Dataa.Data)
            Me.addPageFinal()

            'stínování
            QP.drawRectanglePx(New ColorBack("5C5C5C"), X_LEFT, 69, 339, 391)
            QP.drawRectanglePx(New ColorBack("EBEBEB"), 61, 73, 331, 383)
            QP.drawRectanglePx(New ColorBack("FFFFFF"), 65, 124, 324, 329)
            QP.drawRectanglePx(New ColorBack("D2D2D2"), 65, 124, 266, 48)

            'Tabulka
            QP.drawRectanglePx(New ColorBack("848484"), X_LEFT + 8, 124, 324, 1)
            QP.drawRectanglePx(New ColorBack("848484"), X_LEFT + 8, 124 + 48, 266, 1)
            QP.drawRectanglePx(New ColorBack("848484"), X_LEFT + 8, 124 + 48 + 28, 266, 1)
            QP.drawRectanglePx(New ColorBack("848484"), X_LEFT + 8, 124 + 48 + 28 * 2, 266, 1)
            QP.drawRectanglePx(New ColorBack("848484"), X_LEFT + 8, 124 + 48 + 28 * 3, 266, 1)
            QP.drawRectanglePx(New ColorBack("848484"), X_LEFT + 8, 124 + 48 + 28 * 4, 266, 1)
            QP.drawRectanglePx(New ColorBack("848484"), X_LEFT + 8, 124 + 48 + 28 * 5, 266, 1)
            QP.drawRectanglePx(New ColorBack("848484"), X_LEFT + 8, 124 + 48 + 28 * 6, 266, 1)
            QP.drawRectanglePx(New ColorBack("848484"), X_LEFT + 8, 124 + 48 + 28 * 7, 266, 1)
            QP.drawRectanglePx(New ColorBack("848484"), X_LEFT + 8, 124 + 48 + 28 * 8, 266, 1)
            QP.drawRectanglePx(New ColorBack("848484"), X_LEFT + 8, 124 + 48 + 28 * 9, 266, 1)
            QP.drawRectanglePx(New ColorBack("848484"), X_LEFT + 8, 124 + 48 + 28 * 10, 324, 1)
            ' Vertical rules at x 65, 330 (65 + 265) and 388 (330 + 58), each 329 tall, so they
            ' reach y 453, one past the last horizontal rule.
            QP.drawRectanglePx(New ColorBack("848484"), X_LEFT + 8, 124, 1, 329)
            QP.drawRectanglePx(New ColorBack("848484"), X_LEFT + 8 + 265, 124, 1, 329)
            QP.drawRectanglePx(New ColorBack("848484"), X_LEFT + 8 + 265 + 58, 124, 1, 329)

            ' The dashed line at x 217 separates the label column from the checkbox column.
            QP.drawLineVerticalDashedPx(New ColorBack("#848484"), 217, 124, 1, 329)

            'Nadpis
            QP.drawParagraphPx(New Paragraph("<b>DOPORUČENÁ OPATŘENÍ</b>", New TextSize(16), New AlignHorizontal("center")), 61, 91, 331)

            'Levý sl.
            QP.drawParagraphPx(New Paragraph("<b>Opatření pro</b>", New TextSize(10), New AlignHorizontal("left")), 74, 149, 143)
            QP.drawParagraphPx(New Paragraph("<b>Vnější stěny:</b>", New TextSize(10), New AlignHorizontal("left")), 74, 179, 143)
            QP.drawParagraphPx(New Paragraph("<b>Okna a dveře:</b>", New TextSize(10), New AlignHorizontal("left")), 74, 207, 143)
            QP.drawParagraphPx(New Paragraph("<b>Střechu:</b>", New TextSize(10), New AlignHorizontal("left")), 74, 235, 143)
            QP.drawParagraphPx(New Paragraph("<b>Podlahu:</b>", New TextSize(10), New AlignHorizontal("left")), 74, 263, 143)
            QP.drawParagraphPx(New Paragraph("<b>Vytápění:</b>", New TextSize(10), New AlignHorizontal("left")), 74, 291, 143)
            QP.drawParagraphPx(New Paragraph("<b>Chlazení/klimatizaci:</b>", New TextSize(10), New AlignHorizontal("left")), 74, 319, 143)
            QP.drawParagraphPx(New Paragraph("<b>Větrání:</b>", New TextSize(10), New AlignHorizontal("left")), 74, 347, 143)
            QP.drawParagraphPx(New Paragraph("<b>Přípravu teplé vody:</b>", New TextSize(10), New AlignHorizontal("left")), 74, 375, 143)
            QP.drawParagraphPx(New Paragraph("<b>Osvětlení:</b>", New TextSize(10), New AlignHorizontal("left")), 74, 403, 143)
            QP.drawParagraphPx(New Paragraph("<b>Jiné:</b>", New TextSize(10), New AlignHorizontal("left")), 74, 431, 143)
            ' The last row also gets a text box right after its label, holding the free-text
            ' measure from D row 10 column 1.
            QP.drawTextBoxPx(New TextBox(D.Value(10, 1), New TextSize(8), New AlignHorizontal("left"), New ColorFore("#000000")), 109, 430, 104, 17)

            'Pravý sl.
            QP.drawParagraphPx(New Paragraph("<b>Stanovena</b>", New TextSize(10), New AlignHorizontal("center")), 218, 149, 112)
            ' Checkboxes sit 5 px below each row top: the first at 177 = 172 + 5, then every 28
            ' px.
            QP.drawCheckBoxPx(New CheckBox(D.Value(1, 1)), 265, 177)
            QP.drawCheckBoxPx(New CheckBox(D.Value(2, 1)), 265, 205)
            QP.drawCheckBoxPx(New CheckBox(D.Value(3, 1)), 265, 233)
            QP.drawCheckBoxPx(New CheckBox(D.Value(4, 1)), 265, 261)
            QP.drawCheckBoxPx(New CheckBox(D.Value(5, 1)), 265, 289)
            QP.drawCheckBoxPx(New CheckBox(D.Value(6, 1)), 265, 317)
            QP.drawCheckBoxPx(New CheckBox(D.Value(7, 1)), 265, 345)
            QP.drawCheckBoxPx(New CheckBox(D.Value(8, 1)), 265, 373)
            QP.drawCheckBoxPx(New CheckBox(D.Value(9, 1)), 265, 401)
            QP.drawCheckBoxPx(New CheckBox(D.Value(10, 2)), 265, 429)
            ' The vertical caption fills the arrow column at x 331 (61 + 270), spanning the rows
            ' from the bottom edge at y 452.
            QP.drawParagraphVerticalPx(New ParagraphVertical("<b>Popis opatření je v protokolu průkazu a vyhodnocení jejich<br>dopadu na enegetickou náročnost je znázorněno šipkou</b>", New TextSize(8), New AlignHorizontal("center")), 61 + 270, 452, 327, 35)

            QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/doporuceni.png", 61 + 305, 250)
        End Sub

        ''' <summary>
        ''' Draws the right-hand panel on the current page beside the recommended-measures panel;
        ''' both span y 69 to 460. It holds a pie chart and its legend built from D, one slice per
        ''' row, with columns 1–3 passed to Dataa.PieItem and column 3 used as the colour.
        ''' </summary>
        Public Sub addBlock_KonecPodilEnergonositeluNaDodaneEnergii(ByVal D As Dataa.Data)
            'stínování
            QP.drawRectanglePx(New ColorBack("#5C5C5C"), 402, 69, 336, 391)
            QP.drawRectanglePx(New ColorBack("#EBEBEB"), 406, 73, 328, 383)
            QP.drawRectanglePx(New ColorBack("#FFFFFF"), 409, 124, 323, 327)
            QP.drawRectanglePx(New ColorBack("#848484"), 409, 124, 323, 1)
            QP.drawRectanglePx(New ColorBack("#848484"), 409, 451, 323, 1)

            QP.drawLineHorizontalDashedPx(New ColorBack("#848484"), 409, 124 + 42, 323, 1)

            QP.drawRectanglePx(New ColorBack("#848484"), 409, 124, 1, 327)
            QP.drawRectanglePx(New ColorBack("#848484"), 731, 124, 1, 327)

            'nápis
            QP.drawParagraphPx(New Paragraph("<b>PODÍL ENERGONOSITELŮ</b>", New TextSize(12), New AlignHorizontal("center")), 406, 80, 328)
            QP.drawParagraphPx(New Paragraph("<b>NA DODANÉ ENERGII</b>", New TextSize(12), New AlignHorizontal("center")), 406, 98, 328)

            QP.drawParagraphPx(New Paragraph("<b>Hodnoty pro celou budovu</b>", New TextSize(11), New AlignHorizontal("center")), 410, 130, 321)
            QP.drawParagraphPx(New Paragraph("MWh/rok", New TextSize(9), New AlignHorizontal("center")), 410, 146, 321)


            'kruhový diagram
            Dim PIs As New List(Of Dataa.PieItem)
            ' The loop runs 1 to D.Count, so an empty D produces no slices and no legend entries.
            For i As Integer = 1 To D.Count
                PIs.Add(New Dataa.PieItem(D.Value(i, 1), D.Value(i, 2), New ColorBack(D.Value(i, 3))))
            Next
            ' The pie image path comes from filePathOutput set in begin: that file's directory
            ' plus "\pie.png".
            Dim info As New IO.FileInfo(filePathOutput)
            Dim filePathPie As String = info.DirectoryName + "\pie.png"
            QP.drawPiePx(filePathPie, PIs, 494, 192, 150, 150)

            ' Legend slots fill two columns of five rows 15 px apart, at x 416 and then x 573.
            ' Only ten slots exist, so an eleventh item makes xs.Item throw
            ' ArgumentOutOfRangeException.
            Dim xs As New List(Of Integer)
            xs.Add(412 + 4)
            xs.Add(412 + 4)
            xs.Add(412 + 4)
            xs.Add(412 + 4)
            xs.Add(412 + 4)
            xs.Add(568 + 5)
            xs.Add(568 + 5)
            xs.Add(568 + 5)
            xs.Add(568 + 5)
            xs.Add(568 + 5)

            Dim ys As New List(Of Integer)
            ys.Add(370 + 4)
            ys.Add(385 + 4)
            ys.Add(400 + 4)
            ys.Add(415 + 4)
            ys.Add(430 + 4)
            ys.Add(370 + 4)
            ys.Add(385 + 4)
            ys.Add(400 + 4)
            ys.Add(415 + 4)
            ys.Add(430 + 4)

            Dim ix As Integer = 0
            ' ix walks the slots in list order: item 3 lands at (416, 404) and item 6 at (573,
            ' 374). Each 11×11 colour square is followed by its text 15 px to the right (11 + 4).
            For Each pI As Dataa.PieItem In PIs
                'legenda
                QP.drawRectanglePx(New ColorBack(pI.colorBack.ToString), xs.Item(ix), ys.Item(ix), 11, 11)
                QP.drawParagraphPx(New Paragraph("<b>" + pI.ToString + "</b>", New TextSize(6), New AlignHorizontal("left")), xs.Item(ix) + 11 + 4, ys.Item(ix) + 1, 200)
                ix += 1
            Next
        End Sub

        ''' <summary>
        ''' Draws the indicators panel from y 467, below the two panels that end at 460. Its seven
        ''' columns, the envelope followed by six technical systems, each hold a small A–G scale. D
        ''' rows 1–7 give each column's computed class (col 1), value (col 2) and recommended class
        ''' (col 3); row 8 columns 1–6 give the whole-building totals.
        ''' </summary>
        Public Sub addBlock_KonecUkazateleEnergetickeNarocnostiBudovy(ByVal D As Dataa.Data)
            'stínování
            QP.drawRectanglePx(New ColorBack("#5C5C5C"), X_LEFT, 467, 681, 487)
            QP.drawRectanglePx(New ColorBack("#EBEBEB"), 61, 471, 673, 479)
            QP.drawRectanglePx(New ColorBack("#FFFFFF"), 65, 523, 664, 423)
            QP.drawRectanglePx(New ColorBack("#D2D2D2"), 65, 523, 664, 28)
            ' The light green background covers the first (envelope) column from x 173 to 268,
            ' matching the green marker images used for i = 0 below.
            QP.drawRectanglePx(New ColorBack("#DEECC2"), 65 + 108, 550, 95, 347)

            QP.drawRectanglePx(New ColorBack("#848484"), 65, 523, 664, 2)
            QP.drawRectanglePx(New ColorBack("#848484"), 65, 550, 664, 1)
            QP.drawRectanglePx(New ColorBack("#848484"), 65, 550 + 346, 664, 1)
            QP.drawRectanglePx(New ColorBack("#848484"), 65, 550 + 346 + 49, 664, 1)
            QP.drawLineHorizontalDashedPx(New ColorBack("#848484"), 65 + 108, 550 + 21, 556, 1)

            QP.drawRectanglePx(New ColorBack("#848484"), 65, 523, 1, 423)
            QP.drawRectanglePx(New ColorBack("#848484"), 728, 523, 1, 423)

            ' Column boundaries are running sums: 173, 268, 344, 421, 498, 574 and 651. From 344
            ' rightwards the dashed lines are drawn in a header piece and a body piece, leaving y
            ' 551–571 open for the caption that spans those columns.
            QP.drawLineVerticalDashedPx(New ColorBack("#848484"), 65 + 108, 525 + 1, 1, 346 + 25)
            QP.drawLineVerticalDashedPx(New ColorBack("#848484"), 65 + 108 + 95, 525 + 1, 1, 395 + 25)
            QP.drawLineVerticalDashedPx(New ColorBack("#848484"), 65 + 108 + 95 + 76, 525 + 1, 1, 25)
            QP.drawLineVerticalDashedPx(New ColorBack("#848484"), 65 + 108 + 95 + 76, 550 + 21, 1, 350 + 25)
            QP.drawLineVerticalDashedPx(New ColorBack("#848484"), 65 + 108 + 95 + 76 + 77, 526, 1, 25)
            QP.drawLineVerticalDashedPx(New ColorBack("#848484"), 65 + 108 + 95 + 76 + 77, 550 + 21, 1, 350 + 25)
            QP.drawLineVerticalDashedPx(New ColorBack("#848484"), 65 + 108 + 95 + 76 + 77 + 77, 526, 1, 25)
            QP.drawLineVerticalDashedPx(New ColorBack("#848484"), 65 + 108 + 95 + 76 + 77 + 77, 550 + 21, 1, 350 + 25)
            QP.drawLineVerticalDashedPx(New ColorBack("#848484"), 65 + 108 + 95 + 76 + 77 + 77 + 76, 525 + 1, 1, 25)
            QP.drawLineVerticalDashedPx(New ColorBack("#848484"), 65 + 108 + 95 + 76 + 77 + 77 + 76, 550 + 21, 1, 350 + 25)
            QP.drawLineVerticalDashedPx(New ColorBack("#848484"), 65 + 108 + 95 + 76 + 77 + 77 + 76 + 77, 526, 1, 25)
            QP.drawLineVerticalDashedPx(New ColorBack("#848484"), 65 + 108 + 95 + 76 + 77 + 77 + 76 + 77, 550 + 21, 1, 350 + 25)

            'nápis
            QP.drawParagraphPx(New Paragraph("<b>UKAZATELE ENERGETICKÉ NÁROČNOSTI BUDOVY</b>", New TextSize(16), New AlignHorizontal("center")), 61, 485, 673)

            'Tabulka
            'Sl.názvy
            QP.drawParagraphPx(New Paragraph("<b>Obálka budovy</b>", New TextSize(7), New AlignHorizontal("center")), 173, 532, 96)
            QP.drawParagraphPx(New Paragraph("<b>Vytápění</b>", New TextSize(7), New AlignHorizontal("center")), 65 + 108 + 95, 532, 77)
            QP.drawParagraphPx(New Paragraph("<b>Chlazení</b>", New TextSize(7), New AlignHorizontal("center")), 65 + 108 + 95 + 76, 532, 78)
            QP.drawParagraphPx(New Paragraph("<b>Větrání</b>", New TextSize(7), New AlignHorizontal("center")), 65 + 108 + 95 + 76 + 77, 532, 78)
            QP.drawParagraphPx(New Paragraph("<b>Úprava</b>", New TextSize(7), New AlignHorizontal("center")), 65 + 108 + 95 + 76 + 77 + 77, 527, 77)
            QP.drawParagraphPx(New Paragraph("<b>vlhkosti</b>", New TextSize(7), New AlignHorizontal("center")), 65 + 108 + 95 + 76 + 77 + 77, 537, 77)
            QP.drawParagraphPx(New Paragraph("<b>Teplá voda</b>", New TextSize(7), New AlignHorizontal("center")), 65 + 108 + 95 + 76 + 77 + 77 + 76, 532, 78)
            QP.drawParagraphPx(New Paragraph("<b>Osvětlení</b>", New TextSize(7), New AlignHorizontal("center")), 65 + 108 + 95 + 76 + 77 + 77 + 76 + 77, 532, 87)

            QP.drawParagraphPx(New Paragraph("<b>U<sub>em</sub></b>", New TextSize(10), New AlignHorizontal("left")), 65 + 108 + 13, 553, 96)
            QP.drawParagraphPx(New Paragraph("W/(m<sup>2</sup>·K)", New TextSize(8), New AlignHorizontal("left")), 65 + 108 + 38, 555, 96)

            QP.drawParagraphPx(New Paragraph("<b>Dílčí dodané energie</b>", New TextSize(10), New AlignHorizontal("left")), 434 - 95, 553, 300)
            QP.drawParagraphPx(New Paragraph("<b>Měrné hodnoty</b>", New TextSize(8), New AlignHorizontal("left")), 493, 555, 300)
            QP.drawParagraphPx(New Paragraph("kWh/(m<sup>2</sup>·rok)", New TextSize(8), New AlignHorizontal("left")), 592, 555, 300)


            'obrázky
            QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/energeticka-narocnost-budovy.png", 72, 623)
            QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/obalka-budovy.png", 198, 576)
            QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/vytapeni.png", 284, 576)
            QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/chlazeni.png", 359, 576)
            QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/vetrani.png", 436, 576)
            QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/uprava-vlhkosti.png", 513, 576)
            QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/tepla-voda.png", 591, 576)
            QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/osvetleni.png", 666, 576)

            ' x of each column's marker images, one entry per column in the same order as D rows
            ' 1–7.
            Dim xs As New List(Of Integer)
            xs.Add(186)
            xs.Add(273)
            xs.Add(350)
            xs.Add(426)
            xs.Add(502)
            xs.Add(578)
            xs.Add(656)

            ' Row tops for the small A–G markers, shared by all seven columns.
            Dim yLs As New Dictionary(Of String, Integer)
            yLs.Add("A", 638)
            yLs.Add("B", 671)
            yLs.Add("C", 706)
            yLs.Add("D", 742)
            yLs.Add("E", 777)
            yLs.Add("F", 812)
            yLs.Add("G", 847)

            'Těla vrchní
            For i As Integer = 0 To 6
                ' For each of the seven columns (i = 0…6, D row i + 1), every class row gets one
                ' marker, with computed taking priority over recommended. A class value that
                ' matches no key simply produces no filled marker here, since rows are found by
                ' iterating the dictionary rather than indexing it.
                For Each iL As KeyValuePair(Of String, Integer) In yLs
                    If iL.Key = D.Value(i + 1, 1) Then
                        ' Column 0 uses the green image variants to suit its green background; the
                        ' other columns use the white ones.
                        If i = 0 Then
                            QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/stitek-S-vypoctena-zelena.png", xs.Item(i), iL.Value)
                        Else
                            QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/stitek-S-vypoctena-bila.png", xs.Item(i), iL.Value)
                        End If
                        If D.Value(i + 1, 1) = D.Value(i + 1, 3) Then
                            QP.drawParagraphPx(New Paragraph("<b>" + D.Value(i + 1, 2) + " / Dop.</b>", New TextSize(8), New AlignHorizontal("center"), New ColorFore("#FFFFFF")), xs.Item(i) + 3, iL.Value + 5, 65)
                        Else
                            QP.drawParagraphPx(New Paragraph("<b>" + D.Value(i + 1, 2) + "</b>", New TextSize(8), New AlignHorizontal("center"), New ColorFore("#FFFFFF")), xs.Item(i) + 3, iL.Value + 5, 65)
                        End If
                    ElseIf iL.Key = D.Value(i + 1, 3) Then
                        If i = 0 Then
                            QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/stitek-S-doporucena-zelena.png", xs.Item(i), iL.Value)
                        Else
                            QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/stitek-S-doporucena-bila.png", xs.Item(i), iL.Value)
                        End If
                        QP.drawParagraphPx(New Paragraph("<b>Dop.</b>", New TextSize(8), New AlignHorizontal("center"), New ColorFore("#000000")), xs.Item(i) + 3, iL.Value + 4, 65)
                    Else
                        If i = 0 Then
                            QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/stitek-S-prazdny-zelena.png", xs.Item(i), iL.Value)
                        Else
                            QP.drawImagePx("images/ProtokolEnergetickeNarocnostiBudovy2013/stitek-S-prazdny-bila.png", xs.Item(i), iL.Value)
                        End If
                    End If
                Next
            Next

            'Tělo spodní
            QP.drawParagraphPx(New Paragraph("<b>Hodnoty pro celou budovu</b>", New TextSize(10), New AlignHorizontal("center")), 65 + 1, 550 + 349 + 8, 202)
            QP.drawParagraphPx(New Paragraph("MWh/rok", New TextSize(9), New AlignHorizontal("center")), 65 + 1, 550 + 349 + 8 + 16, 202)
            ' Totals sit at the column boundaries 268 to 651, i.e. under the six system columns;
            ' the envelope column gets none. Widths of 76 and 77 follow the varying column widths.
            QP.drawParagraphPx(New Paragraph("<b>" + D.Value(8, 1) + "</b>", New TextSize(9), New AlignHorizontal("center"), New ColorFore("#000000")), 268, 915, 77)
            QP.drawParagraphPx(New Paragraph("<b>" + D.Value(8, 2) + "</b>", New TextSize(9), New AlignHorizontal("center"), New ColorFore("#000000")), 344, 915, 77)
            QP.drawParagraphPx(New Paragraph("<b>" + D.Value(8, 3) + "</b>", New TextSize(9), New AlignHorizontal("center"), New ColorFore("#000000")), 421, 915, 77)
            QP.drawParagraphPx(New Paragraph("<b>" + D.Value(8, 4) + "</b>", New TextSize(9), New AlignHorizontal("center"), New ColorFore("#000000")), 498, 915, 76)
            QP.drawParagraphPx(New Paragraph("<b>" + D.Value(8, 5) + "</b>", New TextSize(9), New AlignHorizontal("center"), New ColorFore("#000000")), 574, 915, 77)
            QP.drawParagraphPx(New Paragraph("<b>" + D.Value(8, 6) + "</b>", New TextSize(9), New AlignHorizontal("center"), New ColorFore("#000000")), 651, 915, 77)
        End Sub

        ''' <summary>
        ''' Bottom panel of the same page, y 960 to 1067. On the left are labels with D rows 1–3
        ''' column 1 in 315-wide boxes; on the right are labels with D rows 1–2 column 2. No text
        ''' box is drawn beside the third right-hand label.
        ''' </summary>
        Public Sub addBlock_KonecZaver(ByVal D As Dataa.Data)
            QP.drawRectanglePx(New ColorBack("#5C5C5C"), X_LEFT, 960, 681, 107)

            QP.drawRectanglePx(New ColorBack("#848484"), 61, 964, 673, 99)
            QP.drawRectanglePx(New ColorBack("#E0E0E0"), 65, 969, 665, 89)
            QP.drawRectanglePx(New ColorBack("#FFFFFF"), 66, 970, 663, 87)

            QP.drawParagraphPx(New Paragraph("<b>Zpracovatel:</b>", New TextSize(10), New AlignHorizontal("left")), 76, 982, 200)
            QP.drawParagraphPx(New Paragraph("<b>Kontakt:</b>", New TextSize(10), New AlignHorizontal("left")), 76, 1005, 200)
            QP.drawTextBoxPx(New TextBox(D.Value(1, 1), New TextSize(9), New AlignHorizontal("left"), New ColorFore("#000000")), 165, 982, 315, 17)
            QP.drawTextBoxPx(New TextBox(D.Value(2, 1), New TextSize(9), New AlignHorizontal("left"), New ColorFore("#000000")), 165, 1005, 315, 17)
            QP.drawTextBoxPx(New TextBox(D.Value(3, 1), New TextSize(9), New AlignHorizontal("left"), New ColorFore("#000000")), 165, 1028, 315, 17)

            QP.drawParagraphPx(New Paragraph("<b>Osvědčení č.:</b>", New TextSize(10), New AlignHorizontal("left")), 502, 982, 200)
            QP.drawParagraphPx(New Paragraph("<b>Vyhotoveno dne:</b>", New TextSize(10), New AlignHorizontal("left")), 502, 1005, 200)
            QP.drawParagraphPx(New Paragraph("<b>Podpis:</b>", New TextSize(10), New AlignHorizontal("left")), 502, 1028, 200)

            QP.drawTextBoxPx(New TextBox(D.Value(1, 2), New TextSize(9), New AlignHorizontal("left"), New ColorFore("#000000")), 622, 982, 95, 17)
            QP.drawTextBoxPx(New TextBox(D.Value(2, 2), New TextSize(9), New AlignHorizontal("left"), New ColorFore("#000000")), 622, 1005, 95, 17)
        End Sub
#End Region

#Region "Auxiliary Functions"
        ''' <summary>
        ''' Opens an ordinary page with the class's frame constants, counts it in sumPages and draws
        ''' the grey running header, appending evidNo when one is set. The cursor is then forced to
        ''' Y_TOP_CONTENT, so content placement depends neither on the header's height nor on where
        ''' QP.addPage left the cursor.
        ''' </summary>
        Private Sub addPage()
            QP.addPage(X_LEFT, Y_TOP, X_RIGHT, Y_BOTTOM, Y_TOP_CONTENT)
            sumPages += 1

            Dim y As Single = QP.yCurrent
            Dim text As String = "Protokol k průkazu energetické náročnosti budovy"
            If evidNo <> String.Empty Then
                text += " - evid. č.: " + evidNo
            End If
            QP.drawParagraph(New Paragraph(text, New TextSize(9), New AlignHorizontal("left"), New ColorFore("#A0A0A0")), 0)

            QP.yCurrent = Y_TOP_CONTENT
        End Sub

        ''' <summary>
        ''' Same frame and page count as addPage, but with no running header and no cursor reset;
        ''' the Konec blocks that use it place everything at absolute pixel coordinates.
        ''' </summary>
        Private Sub addPageFinal()
            QP.addPage(X_LEFT, Y_TOP, X_RIGHT, Y_BOTTOM, Y_TOP_CONTENT)
            sumPages += 1
        End Sub

        Private Function isBlockEmpty(D As Dataa.Data)
            If D.Count = 0 Then Return True

            For Each values As List(Of String) In D.getValues
                ' AndAlso checks the length first, so Substring(0, 2) never runs on a string
                ' shorter than three characters.
                If values.Item(0).Length > 2 AndAlso values.Item(0).Substring(0, 2) = "@@" Then
                    Continue For
                End If

                For Each value As String In values
                    ' Returns on the first meaningful value, so no later value or row is examined.
                    If value <> String.Empty And value <> "x" Then Return False
                Next
            Next

            Return True
        End Function
#End Region
    End Class
End Namespace
