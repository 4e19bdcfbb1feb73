' Builds the pages of a building energy performance certificate report on a QPInterface drawing
' surface, one block at a time. begin must run first: it installs the QP surface, the output path,
' the EDU flag and the A–G class colour map that every class badge reads. The caller then invokes
' the addBlock methods in report order. The first-page methods paint fixed Px positions. The other
' methods init a Blocks type from the Data, let QP measure it, draw its heading and table and
' advance QP.yCurrent; some open pages through addPage or isThereEnoughSpace. Each chart-table
' block stores _yyChartOrigin for the pie calls that follow it. finish and finishEDU run last,
' once every page exists.
Namespace PdfGenerator.Outputs

Public Class ProtokolEnergetickeNarocnostiBudovy2020
    Implements IOutput

    ''' <summary>
    ''' Page frame values handed to QP.addPage by addPage and addPageFinal; the same four edges are
    ''' used for every page, so changing one moves the frame on all pages.
    ''' </summary>
    Const X_LEFT As Single = 37
    Const X_RIGHT As Single = 557
    Const Y_TOP As Single = 15
    Const Y_TOP_CONTENT As Single = 43.5
    Const Y_BOTTOM As Single = 800
    ''' <summary>
    ''' Used only once, as the x position of the class square in
    ''' addBlock_H_DoporuceniProSnizeniNarocnosti_3_NavrzenySouborOpatreni, despite the y prefix.
    ''' </summary>
    Const Y_NEW_PAGE As Single = 667
    ''' <summary>
    ''' The left x (56 px) shared by the framed panels on page 1 and by the left-hand pie charts, so
    ''' the panels and charts line up in one column.
    ''' </summary>
    Const X_BEFORE_NOTE As Single = 56
    ''' <summary>
    ''' Used as a 20 px size for the small rotated rectangles that form arrow tips on page 1.
    ''' </summary>
    Const Y_BEFORE_BLOCK As Single = 20
    Const Y_BETWEEN_HEADING_AND_HEADING As Single = 10
    Const Y_BETWEEN_HEADING_AND_TABLE As Single = 10
    Const Y_BETWEEN_TABLE_AND_NOTE As Single = 8

    ''' <summary>
    ''' Subtracted from the Px form of yCurrent after a chart table is drawn, to place the chart
    ''' back inside the space that table took. With yCurrent at 700 px, a pie frame starts at 504
    ''' px; its height of 190 px ends it 6 px above the table's end.
    ''' </summary>
    Const Y_PIE_CHART_ORIGIN_SHIFT As Single = 196
    Const Y_BAR_CHART_ORIGIN_SHIFT As Single = 236

    ''' <summary>
    ''' Every drawing call, page operation and the yCurrent cursor go through this object; begin
    ''' replaces the default instance with the caller's surface.
    ''' </summary>
    Dim QP As New QPInterface
    ''' <summary>
    ''' Only the directory part is used here, to build the path of the pie.wmf file handed to
    ''' drawPiePx.
    ''' </summary>
    Dim filePathOutput As String
    ''' <summary>
    ''' When False, finishEDU returns without touching any page.
    ''' </summary>
    Dim isEDU As Boolean = False
    Dim withoutEmptyBlocks As Boolean = False

    ''' <summary>
    ''' Printed in the header of every page from page 2 by finish; it stays empty unless setEvidNo
    ''' runs before finish.
    ''' </summary>
    Dim evidNo As String = String.Empty
    ''' <summary>
    ''' Counted up by addPage and addPageFinal; finish numbers pages from QP.countPages, not from
    ''' this counter.
    ''' </summary>
    Dim sumPages As Integer = 0

    'Podminhovane bloky:
    Dim _withBTechnickeSystemy As Boolean = False

    Dim _withoutB1 As Boolean = False
    Dim _withoutB2 As Boolean = False
    Dim _withoutB3 As Boolean = False
    Dim _withoutB4 As Boolean = False
    Dim _withoutB5 As Boolean = False
    Dim _withoutB6 As Boolean = False

    Dim _withoutDoporucenaOpatreni As Boolean = False

    ''' <summary>
    ''' Shared between each chart-table block and the chart methods called after it: the table block
    ''' stores the chart top here (in Px), and the pie calls read it. Calling a pie method without
    ''' its table block first draws at the last stored origin, or at Y_TOP_CONTENT if none was
    ''' stored.
    ''' </summary>
    Dim _yyChartOrigin As Single = Y_TOP_CONTENT
    ''' <summary>
    ''' Maps class letters A–G to hex fill colours for every class bar and badge; it is Nothing
    ''' until begin runs, and every data-driven letter is checked with ContainsKey before lookup, so
    ''' unknown letters draw no badge.
    ''' </summary>
    Dim _classColors As Dictionary(Of String, String)

    ''' <summary>
    ''' Must precede every other call, because it sets the drawing surface and creates the colour
    ''' map that the page-1 blocks and the badge loops index directly.
    ''' </summary>
    Public Sub begin(__QP As QPInterface, __filePathOutput As String, __isEDU As Boolean, __withoutEmptyBlocks As Boolean) Implements IOutput.begin
        QP = __QP
        filePathOutput = __filePathOutput
        isEDU = __isEDU
        withoutEmptyBlocks = __withoutEmptyBlocks

        ' A fresh dictionary is created on each call, so calling begin again does not fail on the
        ' duplicate keys that Add would reject.
        _classColors = New Dictionary(Of String, String)
        With _classColors
            .Add("A", "#179746")
            .Add("B", "#6CB46F")
            .Add("C", "#AFD184")
            .Add("D", "#FBCD07")
            .Add("E", "#F7941F")
            .Add("F", "#F05522")
            .Add("G", "#D42027")
        End With

    End Sub

    ''' <summary>
    ''' evidNo is read only in finish, so this can be called at any point before finish.
    ''' </summary>
    Public Sub setEvidNo(__evidNo As String)
        evidNo = __evidNo
    End Sub

    ''' <summary>
    ''' Opens a page with the standard frame and counts it; yCurrent is reset to Y_TOP_CONTENT so
    ''' the next table starts below the header band that finish fills in later.
    ''' </summary>
    Private Sub addPage()
        QP.addPage(X_LEFT, Y_TOP, X_RIGHT, Y_BOTTOM, Y_TOP_CONTENT)
        sumPages += 1
        ' Without this reset the cursor would keep the previous page's position and the first
        ' block would land far down the new page.
        QP.yCurrent = Y_TOP_CONTENT
    End Sub

    ''' <summary>
    ''' Uses 60 instead of Y_TOP_CONTENT as the last addPage argument and, unlike addPage, leaves
    ''' yCurrent where the previous page left it.
    ''' </summary>
    Private Sub addPageFinal()
        QP.addPage(X_LEFT, Y_TOP, X_RIGHT, Y_BOTTOM, 60)
        sumPages += 1
    End Sub

    ''' <summary>
    ''' Stamps a running header and footer on pages 2 to the last. The cover page gets neither and
    ''' is left out of the count: with 5 pages, page 2 shows "1 / 4" and page 5 shows "4 / 4". It
    ''' must run after the last page is added, since countPages is read when the loop starts.
    ''' </summary>
    Public Sub finish() Implements IOutput.finish
        For iPage As Integer = 2 To QP.countPages
            QP.selectPage(iPage)
            ' The cursor is set to the top edge before each header text, so the left- and
            ' right-aligned texts share one line however the first draw moves yCurrent.
            QP.yCurrent = QP.yTop
            QP.drawParagraph(New Contents.Paragraph("Průkaz energetické náročnosti budovy", New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#000000")), 0)
            QP.yCurrent = QP.yTop
            QP.drawParagraph(New Contents.Paragraph("Evidenční číslo průkazu: " & evidNo, New Properties.TextSize(8), New Properties.AlignHorizontal("right"), New Properties.ColorFore("#000000")), 0)
            ' Same approach at the bottom edge: the footer label and the page counter are both
            ' drawn from yBottom on one line.
            QP.yCurrent = QP.yBottom
            QP.drawParagraph(New Contents.Paragraph("PROTOKOL PRŮKAZU", New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#000000")), 0)
            QP.yCurrent = QP.yBottom
            ' Both numbers subtract one to leave the cover out, matching the loop that starts at
            ' page 2.
            QP.drawParagraph(New Contents.Paragraph((iPage - 1).ToString & " / " & (QP.countPages - 1).ToString, New Properties.TextSize(8), New Properties.AlignHorizontal("right"), New Properties.ColorFore("#000000")), 0)
        Next
    End Sub

    ''' <summary>
    ''' Unlike finish, this covers every page including the cover: a red band, a thin full-height
    ''' red line, a vertical white notice and an "EDU" watermark. It draws on existing pages only,
    ''' so it must be called after the last block.
    ''' </summary>
    Public Sub finishEDU() Implements IOutput.finishEDU
        If isEDU Then

            For iPage As Integer = 1 To QP.countPages

                QP.selectPage(iPage)

                ' These calls take plain coordinates, not Px ones; the 17-wide band at x 16
                ' matches the 17-wide vertical paragraph drawn into it below.
                QP.drawRectangle(New Properties.ColorBack("#c82a2a"), 16, 202.5, 17, 380)
                QP.drawRectangle(New Properties.ColorBack("#c82a2a"), 24.5, 0, 0.5, 900)
                ' The vertical text box (380 long, 17 wide) is the same size as the band, and its
                ' y of 582.5 is the band's y of 202.5 plus its length of 380.
                QP.drawParagraphVertical(New Contents.ParagraphVertical("Vygenerováno výhradně pro nekomerční použití ve školství programem Energie 2020 EDU.", New Properties.TextSize(9), New Properties.AlignHorizontal("center"), New Properties.ColorFore("#FFFFFF")), 16, 582.5, 380, 17)
                ' Drawn after the band and notice, once per page, so every page carries the
                ' watermark.
                QP.drawWaterMark("EDU")

            Next

        End If
    End Sub

    ''' <summary>
    ''' Opens page 1 and paints the title panel at fixed Px positions. D rows 1–4 fill the address,
    ''' plot and building-type boxes, row 5 the floor area and row 6 the image for the pictogram
    ''' frame. It must be the first block, because the other page-1 blocks draw on this page without
    ''' adding one.
    ''' </summary>
    Public Sub addBlock___PrvniStranka_0_Hlavicka(D As PdfGenerator.Dataa.Data)
        addPage()

        ' Each panel is an outer dark rectangle with a lighter one 3 px inside it, which leaves a
        ' 3 px border: 49,70,694,236 and 52,73,688,230.
        QP.drawRectanglePx(New Properties.ColorBack("#5C5C5C"), 49, 70, 694, 236)
        QP.drawRectanglePx(New Properties.ColorBack("#E9E9EA"), 52, 73, 688, 230)

        'rámeček vyhláška
        QP.drawRectanglePx(New Properties.ColorBack("848484"), X_BEFORE_NOTE, 158, 680, 140)
        ' The white fill is inset 1 px from the grey rectangle drawn just before it, leaving a 1
        ' px outline; the pictogram frame on the right uses a 2 px inset.
        QP.drawRectanglePx(New Properties.ColorBack("#FFFFFF"), 57, 159, 678, 138)

        'rámeček piktogram
        QP.drawRectanglePx(New Properties.ColorBack("#5C5C5C"), 520, 158, 216, 140)
        ' The pictogram frame sits over the right part of the white panel; the image drawn at the
        ' end of this method fits inside it.
        QP.drawRectanglePx(New Properties.ColorBack("#FFFFFF"), 522, 160, 212, 136)

        ' Bold markup inside the string is passed to QP's paragraph renderer; both title lines are
        ' centred across the 688 px inner width starting at x 52.
        QP.drawParagraphPx(New Contents.Paragraph("<b>PRŮKAZ ENERGETICKÉ NÁROČNOSTI BUDOVY</b>", New Properties.TextSize(24), New Properties.AlignHorizontal("center")), 52, 90, 688)
        QP.drawParagraphPx(New Contents.Paragraph("<b>vydaný podle zákona č. 406/2000 Sb., o hospodaření energií, a vyhlášky č. 264/2020 Sb., o energetické náročnosti budov</b>", New Properties.TextSize(8), New Properties.AlignHorizontal("center"), New Properties.ColorFore("#848484")), 52, 130, 688)

        QP.drawParagraphPx(New Contents.Paragraph("<b>Ulice, č.p./č.o.:</b>", New Properties.TextSize(9), New Properties.AlignHorizontal("left")), 52 + 22, 158 + 14, 270)
        QP.drawParagraphPx(New Contents.Paragraph("<b>PSČ, obec:</b>", New Properties.TextSize(9), New Properties.AlignHorizontal("left")), 52 + 22, 184 + 13, 270)
        QP.drawParagraphPx(New Contents.Paragraph("<b>K.ú., parcelní č.:</b>", New Properties.TextSize(9), New Properties.AlignHorizontal("left")), 52 + 22, 209 + 13, 270)
        QP.drawParagraphPx(New Contents.Paragraph("<b>Typ budovy:</b>", New Properties.TextSize(9), New Properties.AlignHorizontal("left")), 52 + 22, 234 + 13, 270)

        ' The area value is spliced into the bold label text, so it renders in the label's font
        ' and is not drawn as a separate text box.
        QP.drawParagraphPx(New Contents.Paragraph("<b>Celková energeticky vztažná plocha: &nbsp; " + D.Value(5, 1) + " m<sup>2</sup></b>", New Properties.TextSize(9), New Properties.AlignHorizontal("left")), 52 + 22, 259 + 13, 400)

        ' Text boxes are not Px calls, so the Px layout values are converted with px2pt first;
        ' each value's y sits 3–4 px above its label's y (169 vs 172) so the two lines line up.
        QP.drawTextBox(New Contents.TextBox(D.Value(1, 1), New Properties.TextSize(9), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#000000")), QP.px2pt(52 + 108), QP.px2pt(158 + 11), 259, 14)
        QP.drawTextBox(New Contents.TextBox(D.Value(2, 1), New Properties.TextSize(9), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#000000")), QP.px2pt(52 + 108), QP.px2pt(184 + 10), 259, 14)
        QP.drawTextBox(New Contents.TextBox(D.Value(3, 1), New Properties.TextSize(9), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#000000")), QP.px2pt(52 + 108), QP.px2pt(209 + 10), 259, 14)
        QP.drawTextBox(New Contents.TextBox(D.Value(4, 1), New Properties.TextSize(9), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#000000")), QP.px2pt(52 + 108), QP.px2pt(234 + 10), 259, 14)

        ' Placed at x 527, y 165, size 202 × 126, which lies 5 px inside the white pictogram area
        ' (522, 160, 212 × 136).
        QP.drawImagePx(D.Value(6, 1), 527, 52 + 113, 202, 126)

    End Sub

    ''' <summary>
    ''' Draws the A–G class scale in the left column of page 1, without adding a page, so it must
    ''' follow addBlock___PrvniStranka_0_Hlavicka. D row 1 holds the six boundary labels between
    ''' classes, row 2 the building's class letter and its value, and row 3 two texts for the panel
    ''' under the scale.
    ''' </summary>
    Public Sub addBlock___PrvniStranka_1_KlasifikacniTrida(D As PdfGenerator.Dataa.Data)

        ' The height is written as 316 + 318 (634 px), so the panel reaches down to about y 950,
        ' past the scale and the lower text panel.
        QP.drawRectanglePx(New Properties.ColorBack("#5C5C5C"), 49, 316, 342, 316 + 318)
        QP.drawRectanglePx(New Properties.ColorBack("#E9E9EA"), 52, 319, 336, 316 + 312)

        QP.drawParagraphPx(New Contents.Paragraph("<b>KLASIFIKAČNÍ TŘÍDA</b>", New Properties.TextSize(14), New Properties.AlignHorizontal("center")), 52, 324, 336)
        QP.drawParagraphPx(New Contents.Paragraph("<b>Primární energie z neobnovitelných zdrojů</b>", New Properties.TextSize(10), New Properties.AlignHorizontal("center")), 52, 345, 336)
        QP.drawParagraphPx(New Contents.Paragraph("kWh/(m<sup>2</sup>.rok)", New Properties.TextSize(8), New Properties.AlignHorizontal("center")), 52, 361, 336)

        'Ramecek na sipky a vysvetlivky
        QP.drawRectanglePx(New Properties.ColorBack("#848484"), X_BEFORE_NOTE, 378, 328, 460)
        QP.drawRectanglePx(New Properties.ColorBack("#FFFFFF"), 57, 379, 326, 458)

        ' Vertical centre of each class bar, 63 px apart: A at 419, D at 419 + 126 + 63 = 608, G
        ' at 797. The loops below pair each entry with a running index ii, so they rely on the
        ' entries being enumerated in the order they were added.
        Dim drawing As New Dictionary(Of String, Single)
        With drawing
            .Add("A", 419)
            .Add("B", 419 + 63)
            .Add("C", 419 + 126)
            .Add("D", 419 + 126 + 63)
            .Add("E", 419 + 126 + 126)
            .Add("F", 419 + 126 + 126 + 63)
            .Add("G", 419 + 126 + 126 + 126)
        End With

        ' Two-line labels use "<br />"; the vertical offset step below checks for that marker.
        Dim drawingLabels As New Dictionary(Of String, String)
        With drawingLabels
            .Add("A", "<b>Mimořádně<br />úsporná</b>")
            .Add("B", "<b>Velmi<br />úsporná</b>")
            .Add("C", "<b>Úsporná</b>")
            .Add("D", "<b>Méně úsporná</b>")
            .Add("E", "<b>Nehospodárná</b>")
            .Add("F", "<b>Velmi<br />nehospodárná</b>")
            .Add("G", "<b>Mimořádně<br />nehospodárná</b>")
        End With

        ' ii drives the staircase: each class is 10 px wider than the one above, so A's bar is 116
        ' px wide and G's is 176 px, and the arrow tips and letters move right by the same 10 px
        ' per row.
        Dim ii As Integer = 0
        For Each item In drawing
            ' Two rectangles, rotated −50° and −130°, form the pointed right end of the bar; their
            ' x follows the bar's right edge (63 + 116 + ii × 10).
            QP.drawRotatedRectanglePx(New Properties.ColorBack(_classColors(item.Key)), 159.8 + ii * 10, item.Value - 17.785, 40, Y_BEFORE_BLOCK, -50)
            QP.drawRotatedRectanglePx(New Properties.ColorBack(_classColors(item.Key)), 185.5 + ii * 10, item.Value - 12.87, 40, Y_BEFORE_BLOCK, -130)

            ' The bar is 52 px tall (26 × 2), centred on the class y, so A spans 393–445.
            QP.drawRectanglePx(New Properties.ColorBack(_classColors(item.Key)), 63, item.Value - 26, 116 + ii * 10, 26 * 2)

            'Pozor posunute umistene texty na osu y!
            Dim yText As Single = 0
            ' Two-line labels start 13 px above centre and one-line labels 7 px above, so each
            ' label looks vertically centred in its 52 px bar.
            If drawingLabels(item.Key).Contains("<br />") Then
                yText = item.Value - 13
            Else
                yText = item.Value - 7
            End If

            QP.drawParagraphPx(New Contents.Paragraph(drawingLabels(item.Key), New Properties.TextSize(9), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#FFFFFF")), 73, yText, 116)
            ' The class letter is right-aligned in a 30 px box that moves right with the bar,
            ' keeping it just inside the arrow tip.
            QP.drawParagraphPx(New Contents.Paragraph("<b>" & item.Key & "</b>", New Properties.TextSize(24), New Properties.AlignHorizontal("right"), New Properties.ColorFore("#FFFFFF")), 153 + ii * 10, item.Value - 18, 30)


            ii += 1
        Next

        ' The white strips are drawn after all bars, so they cut across anything from one bar that
        ' reaches past its bottom edge (centre + 26), leaving an 11 px gap under each bar. The
        ' first strip, at 382, clears the space above A.
        ii = 0
        QP.drawRectanglePx(New Properties.ColorBack("#FFFFFF"), 63, 382, 180, 11)
        For Each item In drawing
            QP.drawRectanglePx(New Properties.ColorBack("#FFFFFF"), 63, item.Value + 26, 180, 11)
            ii += 1
        Next

        ii = 0
        For Each item In drawing
            ' Only the six boundaries between seven classes get a marker, so the loop stops before
            ' G (ii = 6).
            If ii = 6 Then Exit For

            ' Two short diagonals and a 24 px horizontal line form a small grey pointer at each
            ' bar's bottom edge (centre + 32), offset right by the same 10 px step as the bars.
            QP.drawLinePx(New Properties.ColorBack("#8A8A8B"), 160.85 + ii * 10, item.Value + 32.15, 163 + ii * 10, item.Value + 30, 0.5)
            QP.drawLineHorizontalPx(New Properties.ColorBack("#8A8A8B"), 160.89 + ii * 10, item.Value + 32, 24, 0.5)
            QP.drawLinePx(New Properties.ColorBack("#8A8A8B"), 160.85 + ii * 10, item.Value + 31.85, 163 + ii * 10, item.Value + 34, 0.5)
            ' Boundary value ii + 1 from D row 1 is written beside the pointer, so row 1 must hold
            ' at least six columns.
            QP.drawParagraphPx(New Contents.Paragraph(D.Value(1, ii + 1), New Properties.TextSize(8), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#8A8A8B")), 190 + ii * 10, item.Value + 26, 30)

            ii += 1
        Next

        ' When this letter is not A–G, the whole marker and the lower text panel with row 3's
        ' texts are skipped.
        Dim OOclass As String = D.Value(2, 1)

        ' Guards against letters with no colour, which would otherwise make the _classColors and
        ' drawing lookups throw.
        If _classColors.ContainsKey(OOclass) Then

            ' Two rotated rectangles form a left-pointing tip whose point sits at x about 274 on
            ' the class's centre line, aimed at the scale.
            QP.drawRotatedRectanglePx(New Properties.ColorBack(_classColors(OOclass)), 274.5, drawing(OOclass), 48, 30, -48)
            QP.drawRotatedRectanglePx(New Properties.ColorBack(_classColors(OOclass)), 291.45, drawing(OOclass) + 14.23, 48, 22.13, 48)
            ' A 72 × 72 px square centred on the class's y; for class C (545) it spans 509–581.
            QP.drawRectanglePx(New Properties.ColorBack(_classColors(OOclass)), 306.5, drawing(OOclass) - 36, 36 * 2, 36 * 2)

            ' The letter is drawn 41 px above centre in size 40, and the value from D row 2 column
            ' 2 9 px below centre in size 16, both centred in the 72 px width.
            QP.drawParagraphPx(New Contents.Paragraph("<b>" + OOclass + "</b>", New Properties.TextSize(40), New Properties.AlignHorizontal("center"), New Properties.ColorFore("#000000")), 306, drawing(OOclass) - 41, 72)
            ' The value is wrapped in bold tags like the letter above it.
            QP.drawParagraphPx(New Contents.Paragraph("<b>" + D.Value(2, 2) + "</b>", New Properties.TextSize(16), New Properties.AlignHorizontal("center"), New Properties.ColorFore("#000000")), 306, drawing(OOclass) + 9, 72)

            ' White 2 px strips along the square's top and bottom edges trim the coloured shapes
            ' before the grey outline is drawn over them.
            QP.drawRectanglePx(New Properties.ColorBack("#FFFFFF"), 286, drawing(OOclass) - 36 - 2, 48 * 2, 2)
            QP.drawRectanglePx(New Properties.ColorBack("#FFFFFF"), 286, drawing(OOclass) + 36, 48 * 2, 2)
            ' Five grey lines outline the tip and the square: the two diagonals meet at x 274.3 on
            ' the centre line, and the other three trace the square's top, right and bottom edges.
            QP.drawLinePx(New Properties.ColorBack("#848584"), 274.3, drawing(OOclass) + 0.3, 306.5, drawing(OOclass) - 36.15, 1)
            QP.drawLinePx(New Properties.ColorBack("#848584"), 306.15, drawing(OOclass) - 36, 378.5, drawing(OOclass) - 36, 1)
            QP.drawLinePx(New Properties.ColorBack("#848584"), 379, drawing(OOclass) - 36.5, 379, drawing(OOclass) + 36.5, 1)
            QP.drawLinePx(New Properties.ColorBack("#848584"), 306.15, drawing(OOclass) + 36, 378.5, drawing(OOclass) + 36, 1)
            QP.drawLinePx(New Properties.ColorBack("#848584"), 274.3, drawing(OOclass) - 0.3, 306.5, drawing(OOclass) + 36.15, 1)

            'podložka pro text
            QP.drawRectanglePx(New Properties.ColorBack("#848484"), X_BEFORE_NOTE, 378 + 468, 328, 93)
            ' Lower panel under the scale, starting at 379 + 468 = 847: a 48 px grey part for D
            ' row 3 column 1 and a 43 px white part for column 2.
            QP.drawRectanglePx(New Properties.ColorBack("#D2D2D4"), 57, 379 + 468, 326, 48)
            QP.drawRectanglePx(New Properties.ColorBack("#FFFFFF"), 57, 379 + 468 + 48, 326, 43)

            'šipka
            QP.drawRotatedRectanglePx(New Properties.ColorBack("#D2D2D4"), 205.8, 893, Y_BEFORE_BLOCK, Y_BEFORE_BLOCK, -45)
            ' The divider runs from x 56 to 208 and from 232 to 384, with two diagonals dipping to
            ' about 907 between them; the grey rotated square at 205.8, 893 fills that notch so it
            ' reads as a downward arrow.
            QP.drawLinePx(New Properties.ColorBack("#848484"), X_BEFORE_NOTE, 895, 208.2, 895, 1)
            QP.drawLinePx(New Properties.ColorBack("#848484"), 220.15, 907.15, 207.85, 894.85, 1)
            QP.drawLinePx(New Properties.ColorBack("#848484"), 219.8, 906.8, 232.15, 894.85, 1)
            QP.drawLinePx(New Properties.ColorBack("#848484"), 231.8, 895, 384, 895, 1)


            ' The texts sit 7 px into the grey part and 18 px into the white part, centred across
            ' the 326 px panel.
            QP.drawParagraphPx(New Contents.Paragraph("<b>" + D.Value(3, 1) + "</b>", New Properties.TextSize(11), New Properties.AlignHorizontal("center")), 57, 379 + 468 + 7, 326)
            QP.drawParagraphPx(New Contents.Paragraph("<b>" + D.Value(3, 2) + "</b>", New Properties.TextSize(11), New Properties.AlignHorizontal("center")), 57, 379 + 468 + 48 + 18, 326)

        End If
    End Sub

    ''' <summary>
    ''' Draws the energy-split pie with a legend in the right column of page 1, at fixed Px
    ''' positions. Each D row gives one slice: label, value and colour, in columns 1–3.
    ''' </summary>
    Public Sub addBlock___PrvniStranka_2_RozdeleniDodaneEnergie(D As PdfGenerator.Dataa.Data)

        QP.drawRectanglePx(New Properties.ColorBack("#5C5C5C"), 401, 316, 342, 188)
        QP.drawRectanglePx(New Properties.ColorBack("#E9E9EA"), 404, 319, 336, 182)

        QP.drawParagraphPx(New Contents.Paragraph("<b>ROZDĚLENÍ DODANÉ ENERGIE</b>", New Properties.TextSize(12), New Properties.AlignHorizontal("center")), 404, 333, 336)
        QP.drawParagraphPx(New Contents.Paragraph("MWh/rok", New Properties.TextSize(8), New Properties.AlignHorizontal("center")), 404, 353, 336)

        'Ramecek na graf a vysvetlivky
        QP.drawRectanglePx(New Properties.ColorBack("#848484"), 408, 378, 328, 119)
        QP.drawRectanglePx(New Properties.ColorBack("#FFFFFF"), 409, 379, 326, 117)

        ' Every other area is offset from this inner white panel, so moving the panel moves the
        ' pie and the legend with it.
        Dim cAreaChartDataAOS As New Dataa.Area(409, 379, 326, 117)
        ' The pie is a 109 px square at (616, 384), in the right part of the panel.
        Dim cAreaPieChart As New Dataa.Area(cAreaChartDataAOS.xx + 207, cAreaChartDataAOS.yy + 5, 109, 109)
        Dim cAreaPicturesOfLegend As New Dataa.Area(cAreaChartDataAOS.xx + 10, cAreaChartDataAOS.yy + 5, 11, 11)
        ' Legend text starts 16 px right of the 11 px swatch, in a 190 px wide column; its height
        ' of 0 is never read here.
        Dim cAreaTextOfLegend As New Dataa.Area(cAreaPicturesOfLegend.xx + 16, cAreaPicturesOfLegend.yy, 200 - 10, 0)

        Dim ySpace As Single = 16

        QP.drawRectanglePx(New Properties.ColorBack("#FFFFFF"), cAreaChartDataAOS.xx, cAreaChartDataAOS.yy, cAreaChartDataAOS.ww, cAreaChartDataAOS.hh)
        QP.drawLineHorizontalPx(New Properties.ColorBack("#000000"), cAreaChartDataAOS.xx, cAreaChartDataAOS.yy, cAreaChartDataAOS.ww, 0.3)
        QP.drawLineHorizontalPx(New Properties.ColorBack("#000000"), cAreaChartDataAOS.xx, cAreaChartDataAOS.yy + cAreaChartDataAOS.hh, cAreaChartDataAOS.ww, 0.3)
        QP.drawLineVerticalPx(New Properties.ColorBack("#000000"), cAreaChartDataAOS.xx, cAreaChartDataAOS.yy, 0.3, cAreaChartDataAOS.hh)
        QP.drawLineVerticalPx(New Properties.ColorBack("#000000"), cAreaChartDataAOS.xx + cAreaChartDataAOS.ww, cAreaChartDataAOS.yy, 0.3, cAreaChartDataAOS.hh)

        Dim PieItems As New List(Of Dataa.PieItemV2)

        ' All rows become slices before anything is drawn, so the pie shows every row even though
        ' the legend below lists at most seven.
        For iRow As Integer = 1 To D.Count() 'nejprve nactu vsechny polozky, abych ziskal index
            PieItems.Add(New Dataa.PieItemV2(D.Value(iRow, 1), D.Value(iRow, 2), New Properties.ColorBack(D.Value(iRow, 3))))
        Next

        ' The WMF path is built next to the output file; drawPieChart builds the same name, so
        ' every pie in the report is handed one shared path.
        Dim pieFilePath As String = New IO.FileInfo(filePathOutput).DirectoryName + "\" + "pie.wmf"

        ' The pie is drawn before the legend, and the legend colours come from the same PieItemV2
        ' objects, so swatches match slices.
        QP.drawPiePx(pieFilePath, PieItems, cAreaPieChart.xx, cAreaPieChart.yy, cAreaPieChart.ww, cAreaPieChart.hh)

        'nyní již výpis textů

        Dim iLegend As Integer = 0
        For Each pieItem In PieItems
            ' Return (not Exit For) ends the whole method after the seventh entry (iLegend 0–6);
            ' this is safe only because nothing follows the loop.
            If iLegend > 6 Then Return

            ' Rows are 16 px apart, so the seventh swatch sits 96 px below the first, inside the
            ' 117 px panel.
            QP.drawRectanglePx(New Properties.ColorBack(pieItem.colorBack.ToString), cAreaPicturesOfLegend.xx, cAreaPicturesOfLegend.yy + iLegend * ySpace, cAreaPicturesOfLegend.ww, cAreaPicturesOfLegend.hh)
            QP.drawParagraphPx(New Contents.Paragraph("<b>" + pieItem.ToString + "</b>", New Properties.TextSize(8), New Properties.AlignHorizontal("left")), cAreaTextOfLegend.xx, cAreaTextOfLegend.yy + iLegend * ySpace, cAreaTextOfLegend.ww)

            iLegend += 1
        Next

    End Sub

    ''' <summary>
    ''' Draws the nine energy indicators under the pie in the right column of page 1. D row i holds
    ''' indicator i: column 1 the value, column 2 its class letter. Rows are matched to the
    ''' dictionary entries below by position, so D's row order must follow them.
    ''' </summary>
    Public Sub addBlock___PrvniStranka_3_UkazateleEnergerickeNarocnosti(D As PdfGenerator.Dataa.Data)

        QP.drawRectanglePx(New Properties.ColorBack("#5C5C5C"), 401, 514, 342, 430 + 6)
        QP.drawRectanglePx(New Properties.ColorBack("#E9E9EA"), 404, 517, 336, 430)

        QP.drawParagraphPx(New Contents.Paragraph("<b>UKAZATELE ENERGETICKÉ NÁROČNOSTI</b>", New Properties.TextSize(12), New Properties.AlignHorizontal("center")), 404, 526, 336)

        'Ramecek na sipky a vysvetlivky
        QP.drawRectanglePx(New Properties.ColorBack("#848484"), 408, 554, 328, 40 + 2)
        QP.drawRectanglePx(New Properties.ColorBack("#D2D2D4"), 409, 555, 326, 40)
        ' A vertical line at x 600 splits each box into a label side and a value side; the value
        ' text is drawn from x 602.
        QP.drawLineVerticalPx(New Properties.ColorBack("#848484"), 600, 554, 1, 40 + 2)

        QP.drawRectanglePx(New Properties.ColorBack("#848484"), 408, 603, 328, 40 + 2)
        QP.drawRectanglePx(New Properties.ColorBack("#D2D2D4"), 409, 604, 326, 40)
        QP.drawLineVerticalPx(New Properties.ColorBack("#848484"), 600, 603, 1, 40 + 2)

        ' Frame for the lower seven rows: a 41 px grey header row (total delivered energy) above a
        ' 245 px white area.
        QP.drawRectanglePx(New Properties.ColorBack("#848484"), 408, 602 + 50, 328, 287)
        QP.drawRectanglePx(New Properties.ColorBack("#FFFFFF"), 409, 602 + 51 + 40, 326, 245)
        QP.drawRectanglePx(New Properties.ColorBack("#D2D2D4"), 409, 602 + 51, 326, 41)
        QP.drawLineVerticalPx(New Properties.ColorBack("#848484"), 600, 602 + 50, 1, 287)

        ' Separators 40–41 px apart; each row's centre y in the dictionary below lies about 20 px
        ' under its separator (694 → 714).
        QP.drawLineHorizontalPx(New Properties.ColorBack("#848484"), 408, 694, 328, 1)
        QP.drawLineHorizontalPx(New Properties.ColorBack("#848484"), 408, 734, 328, 1)
        QP.drawLineHorizontalPx(New Properties.ColorBack("#848484"), 408, 775, 328, 1)
        QP.drawLineHorizontalPx(New Properties.ColorBack("#848484"), 408, 816, 328, 1)
        QP.drawLineHorizontalPx(New Properties.ColorBack("#848484"), 408, 857, 328, 1)
        QP.drawLineHorizontalPx(New Properties.ColorBack("#848484"), 408, 898, 328, 1)

        ' Centre y of each indicator row. The keys double as the icon file names, so renaming a
        ' key also needs a matching .emf under images/ProtokolEnergetickeNarocnostiBudovy2020.
        Dim drawing As New Dictionary(Of String, Single)
        With drawing
            .Add("01-soucinitel-prostupu", 575)
            .Add("02-merna-potreba-tepla", 624)
            .Add("03-celkova-dodana-energie", 673)
            .Add("04-vytapeni", 714)
            .Add("05-chlazeni", 755)
            .Add("06-nucene-vetrani", 796)
            .Add("07-uprava-vlhkosti", 837)
            .Add("08-priprava-teple-vody", 878)
            .Add("09-osvetleni", 919)
        End With

        ' Labels with "<br />" are moved up further so that two lines centre on the row.
        Dim drawingLabels As New Dictionary(Of String, String)
        With drawingLabels
            .Add("01-soucinitel-prostupu", "<b>Průměrný součinitel<br />prostupu tepla budovy</b>")
            .Add("02-merna-potreba-tepla", "<b>Měrná potřeba tepla<br />na vytápění</b>")
            .Add("03-celkova-dodana-energie", "<b>Celková dodaná energie</b>")
            .Add("04-vytapeni", "<b>Vytápění</b>")
            .Add("05-chlazeni", "<b>Chlazení</b>")
            .Add("06-nucene-vetrani", "<b>Nucené větrání</b>")
            .Add("07-uprava-vlhkosti", "<b>Úprava vlhkosti</b>")
            .Add("08-priprava-teple-vody", "<b>Příprava teplé vody</b>")
            .Add("09-osvetleni", "<b>Osvětlení</b>")
        End With

        ' Unit text shown after a value; it is only drawn when the value is not empty.
        Dim drawingRadek2 As New Dictionary(Of String, String)
        With drawingRadek2
            .Add("01-soucinitel-prostupu", "W/(m<sup>2</sup>.K)")
            .Add("02-merna-potreba-tepla", "kWh/(m<sup>2</sup>.rok)")
            .Add("03-celkova-dodana-energie", "kWh/(m<sup>2</sup>.rok)")
            .Add("04-vytapeni", "kWh/(m<sup>2</sup>.rok)")
            .Add("05-chlazeni", "kWh/(m<sup>2</sup>.rok)")
            .Add("06-nucene-vetrani", "kWh/(m<sup>2</sup>.rok)")
            .Add("07-uprava-vlhkosti", "kWh/(m<sup>2</sup>.rok)")
            .Add("08-priprava-teple-vody", "kWh/(m<sup>2</sup>.rok)")
            .Add("09-osvetleni", "kWh/(m<sup>2</sup>.rok)")
        End With

        ' Colour of the strips drawn above and below each class badge. It matches the row
        ' background (grey for the first three rows, white for the rest), so the strips trim the
        ' badge without showing.
        Dim drawingLegend As New Dictionary(Of String, String)
        With drawingLegend
            .Add("01-soucinitel-prostupu", "#D2D2D4")
            .Add("02-merna-potreba-tepla", "#D2D2D4")
            .Add("03-celkova-dodana-energie", "#D2D2D4")
            .Add("04-vytapeni", "#FFFFFF")
            .Add("05-chlazeni", "#FFFFFF")
            .Add("06-nucene-vetrani", "#FFFFFF")
            .Add("07-uprava-vlhkosti", "#FFFFFF")
            .Add("08-priprava-teple-vody", "#FFFFFF")
            .Add("09-osvetleni", "#FFFFFF")
        End With

        ' ii maps the dictionary position to D row ii + 1.
        Dim ii As Integer = 0
        For Each item In drawing
            Dim yy As Single = item.Value
            ' A letter outside A–G draws no badge for that row.
            Dim OOclass As String = D.Value(ii + 1, 2)
            ' Assigning a Single to an Integer rounds it; the default places one-line labels 5 px
            ' above centre and two-line labels 12 px above it.
            Dim yyRadek1 As Integer = item.Value - 5
            If drawingLabels(item.Key).Contains("<br />") Then
                yyRadek1 = item.Value - 12
            End If

            Dim sizeRadek1 As Integer = 8
            Dim heightRadek1 As Integer = 40
            ' The total delivered energy row has no icon, a larger size-10 label placed 7 px above
            ' centre, and a label x of 412 + 10. The other rows draw a 32 px icon at x 413 and
            ' place the label at 412 + 40 = 452, clear of it. heightRadek1 serves only as that x
            ' offset.
            If item.Key = "03-celkova-dodana-energie" Then
                sizeRadek1 = 10
                heightRadek1 = 10
                yyRadek1 = item.Value - 7
            Else
                ' The icon path is relative, so the drawing call resolves it against wherever the
                ' process looks for relative paths.
                QP.drawEMFImagePx("images/ProtokolEnergetickeNarocnostiBudovy2020/" + item.Key + ".emf", 413, item.Value - 16, 32, 32)
            End If

            ' The label column is 150 px wide, ending before the divider at x 600.
            QP.drawParagraphPx(New Contents.Paragraph(drawingLabels(item.Key), New Properties.TextSize(sizeRadek1), New Properties.AlignHorizontal("left")), 412 + heightRadek1, yyRadek1, 150)

            ' An empty value prints "-" in its place and leaves out the unit, so missing
            ' indicators still show a mark.
            If D.Value(ii + 1, 1) <> String.Empty Then
                QP.drawParagraphPx(New Contents.Paragraph("<b>" + D.Value(ii + 1, 1) + "</b>", New Properties.TextSize(10), New Properties.AlignHorizontal("right")), 602, item.Value - 7, 30)
                QP.drawParagraphPx(New Contents.Paragraph(drawingRadek2(item.Key), New Properties.TextSize(7), New Properties.AlignHorizontal("left")), 612 + 24, item.Value - 4, 60)
            Else
                QP.drawParagraphPx(New Contents.Paragraph("<b>-</b>", New Properties.TextSize(10), New Properties.AlignHorizontal("right")), 602, item.Value - 7, 30)
            End If

            ' Badge drawn at x 704: a 24 px square centred on the row, with two rotated 16 × 10 px
            ' rectangles forming a left-pointing tip.
            If _classColors.ContainsKey(OOclass) Then

                ' The two rotated rectangles (50° and −50°) meet at the tip about x 694.
                QP.drawRotatedRectanglePx(New Properties.ColorBack(_classColors(OOclass)), 701.55, yy + 6.43, 16, 10, 50)
                QP.drawRotatedRectanglePx(New Properties.ColorBack(_classColors(OOclass)), 693.9, yy, 16, 10, -50)
                QP.drawRectanglePx(New Properties.ColorBack(_classColors(OOclass)), 704, yy - 12, 24, 24)
                QP.drawParagraphPx(New Contents.Paragraph("<b>" + OOclass + "</b>", New Properties.TextSize(18), New Properties.AlignHorizontal("center"), New Properties.ColorFore("#FFFFFF")), 702, yy - 13, 24)

                ' The 3 px strips above and below the 24 px square are in the row background
                ' colour, so they trim the tip shapes back to the square's height.
                QP.drawRectanglePx(New Properties.ColorBack(drawingLegend(item.Key)), 700, yy - 12 - 3, 28, 3)
                QP.drawRectanglePx(New Properties.ColorBack(drawingLegend(item.Key)), 700, yy + 12, 28, 3)

            End If

            ii += 1
        Next

    End Sub

    ''' <summary>
    ''' Signature panel at the bottom of page 1 (from y 960). D rows 1–3 fill the specialist,
    ''' certificate number and contact fields on the left; rows 4–5 fill the certificate number and
    ''' date on the right. The signature field is left blank.
    ''' </summary>
    Public Sub addBlock___PrvniStranka_4_Podpis(D As PdfGenerator.Dataa.Data)

        QP.drawRectanglePx(New Properties.ColorBack("#5C5C5C"), 49, 960, 694, 100)
        QP.drawRectanglePx(New Properties.ColorBack("#E9E9EA"), 52, 963, 686 + 2, 94)

        'Ramecek na sipky a vysvetlivky
        QP.drawRectanglePx(New Properties.ColorBack("#848484"), X_BEFORE_NOTE, 967, 680, 86)
        QP.drawRectanglePx(New Properties.ColorBack("#FFFFFF"), 57, 968, 678, 84)
        ' The divider at x 515 is 86 px tall (52 − 18 + 52), the same height as the white frame,
        ' and separates the two label columns.
        QP.drawLineVerticalPx(New Properties.ColorBack("#848484"), 515, 967, 1, 52 - 18 + 52)

        QP.drawParagraphPx(New Contents.Paragraph("<b>Energetický specialista:</b>", New Properties.TextSize(9), New Properties.AlignHorizontal("left")), 74, 979, 370)
        QP.drawParagraphPx(New Contents.Paragraph("<b>Osvědčení č.:</b>", New Properties.TextSize(9), New Properties.AlignHorizontal("left")), 74, 1003, 370)
        QP.drawParagraphPx(New Contents.Paragraph("<b>Kontakt:</b>", New Properties.TextSize(9), New Properties.AlignHorizontal("left")), 74, 1027, 370)
        QP.drawParagraphPx(New Contents.Paragraph("<b>Ev. č. průkazu:</b>", New Properties.TextSize(9), New Properties.AlignHorizontal("left")), 525, 979, 370)
        QP.drawParagraphPx(New Contents.Paragraph("<b>Vyhotoveno dne:</b>", New Properties.TextSize(9), New Properties.AlignHorizontal("left")), 525, 1003, 370)
        QP.drawParagraphPx(New Contents.Paragraph("<b>Podpis:</b>", New Properties.TextSize(9), New Properties.AlignHorizontal("left")), 525, 1027, 370)

        ' Value boxes sit 3 px above their labels (976 vs 979) and start at x 196.5, right of the
        ' 370 px label column's text; like the title page, they go through px2pt because
        ' drawTextBox is not a Px call.
        QP.drawTextBox(New Contents.TextBox(D.Value(1, 1), New Properties.TextSize(9), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#000000")), QP.px2pt(197 - 0.5F), QP.px2pt(1003 - 27), 230, 14)
        QP.drawTextBox(New Contents.TextBox(D.Value(2, 1), New Properties.TextSize(9), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#000000")), QP.px2pt(197 - 0.5F), QP.px2pt(1003 - 3), 230, 14)
        QP.drawTextBox(New Contents.TextBox(D.Value(3, 1), New Properties.TextSize(9), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#000000")), QP.px2pt(197 - 0.5F), QP.px2pt(1003 + 21), 230, 14)
        ' The right-hand boxes are only 80 wide, at x 618, to fit beside the short labels at x
        ' 525.
        QP.drawTextBox(New Contents.TextBox(D.Value(4, 1), New Properties.TextSize(9), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#000000")), QP.px2pt(580 + 38), QP.px2pt(1003 - 27), 80, 14)
        QP.drawTextBox(New Contents.TextBox(D.Value(5, 1), New Properties.TextSize(9), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#000000")), QP.px2pt(580 + 38), QP.px2pt(1003 - 3), 80, 14)

    End Sub

    ''' <summary>
    ''' Opens the first content page and paints its title banner at fixed Px positions; the A blocks
    ''' then flow below it through yCurrent.
    ''' </summary>
    Public Sub addBlock__DruhaStranka_Nadpis(D As PdfGenerator.Dataa.Data)
        addPage()

        ' The banner height is written as 76 − 6 = 70 px, with the lighter inner rectangle inset 3
        ' px to leave a border.
        QP.drawRectanglePx(New Properties.ColorBack("#5C5C5C"), 49, 57, 694, 76 - 6)
        QP.drawRectanglePx(New Properties.ColorBack("#EBEBEB"), 52, 60, 688, 64)

        QP.drawParagraphPx(New Contents.Paragraph("<b>PRŮKAZ ENERGETICKÉ NÁROČNOSTI BUDOVY</b>", New Properties.TextSize(21), New Properties.AlignHorizontal("center")), 53, 69, 686)
        QP.drawParagraphPx(New Contents.Paragraph("<b>vydaný podle zákona č. 406/2000 Sb., o hospodaření energií, a vyhlášky č. 264/2020 Sb., o energetické náročnosti budov</b>", New Properties.TextSize(8), New Properties.AlignHorizontal("center"), New Properties.ColorFore("#848484")), 53, 52 + 49, 686)

    End Sub

    ''' <summary>
    ''' Blocks from here on share one sequence: the Blocks type turns D into a heading and a table,
    ''' QP.calculateHeights measures them, and drawTable draws them at yCurrent and moves it down.
    ''' Fixed increments then add the spacing: 7 after a block and 0.5 between a heading and its
    ''' table where one is added.
    ''' </summary>
    Public Sub addBlock_A_IdentifikacniUdaje_0_Nadpis(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.A_IdentifikacniUdaje_0_Nadpis
        block.init(D)

        QP.calculateHeights(block)

        ' Sets an absolute cursor position so the heading always lands below the banner drawn by
        ' addBlock__DruhaStranka_Nadpis, whatever addPage left in yCurrent; this block must follow
        ' that banner.
        QP.yCurrent = 102

        QP.drawTable(block.Heading)
        ' 7 is the gap left after every block; the next block draws at the advanced cursor.
        QP.yCurrent += 7
    End Sub

    ''' <summary>
    ''' Continues on the current page at yCurrent, with no page or space check, so it relies on the
    ''' blocks before it leaving room.
    ''' </summary>
    Public Sub addBlock_A_IdentifikacniUdaje_1_UdajeOBudove(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.A_IdentifikacniUdaje_1_UdajeOBudove
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        ' The 0.5 gap keeps the heading and table visually joined; blocks that omit it draw the
        ' table straight under the heading.
        QP.yCurrent += 0.5
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    ''' <summary>
    ''' Draws its table with no gap after the heading, unlike the block before it.
    ''' </summary>
    Public Sub addBlock_A_IdentifikacniUdaje_2_PopisHodnoceneBudovy(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.A_IdentifikacniUdaje_2_PopisHodnoceneBudovy
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_A_IdentifikacniUdaje_3_GeometrickeCharakteristiky(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.A_IdentifikacniUdaje_3_GeometrickeCharakteristiky
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 0.5
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_A_IdentifikacniUdaje_4_VypoctoveZony(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.A_IdentifikacniUdaje_4_VypoctoveZony
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    ''' <remarks>
    ''' Prvni blok, zacina na dalsi strance
    ''' </remarks>
    Public Sub addBlock_B_CelkovaDodanaEnergie_0_Nadpis(D As PdfGenerator.Dataa.Data)
        ' The block is initialised before addPage, but nothing is measured or drawn until the new
        ' page exists.
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.B_CelkovaDodanaEnergie_0_Nadpis
        block.init(D)

        ' addPage resets yCurrent to Y_TOP_CONTENT, so the heading starts at the top of the new
        ' page.
        addPage()

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 7
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_B_CelkovaDodanaEnergie_1_Paliva(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.B_CelkovaDodanaEnergie_1_Paliva
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_B_CelkovaDodanaEnergie_2_EnergieOkolnihoProstredi_NeniRelevantni(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.B_CelkovaDodanaEnergie_2_EnergieOkolnihoProstredi_NeniRelevantni
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_B_CelkovaDodanaEnergie_2a_EnergieOkolnihoProstredi(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.B_CelkovaDodanaEnergie_2a_EnergieOkolnihoProstredi
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_B_CelkovaDodanaEnergie_2b_CelkovaDodanaEnergie(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.B_CelkovaDodanaEnergie_2b_CelkovaDodanaEnergie
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 0.5
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    ''' <summary>
    ''' Draws the table that holds the two section B pies and stores the chart top for the next two
    ''' calls; those pie methods draw nothing by themselves to move yCurrent.
    ''' </summary>
    Public Sub addBlock_B_CelkovaDodanaEnergie_2c_Grafy(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.B_CelkovaDodanaEnergie_2c_Grafy
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Table)

        ' yCurrent is converted to Px before the shift is subtracted, because the pie methods work
        ' in Px. With yCurrent at 650 px, the pies start at 454 px.
        _yyChartOrigin = QP.pt2px(QP.yCurrent) - Y_PIE_CHART_ORIGIN_SHIFT

        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_B_CelkovaDodanaEnergie_2c_Grafy_PodilDodaneEnergieDleUcelu(D As PdfGenerator.Dataa.Data)
        ' The left pie frame starts at x 56; its width of 334 px (56 + 626 − 56 − 292) ends it at
        ' 390.
        drawPieChart(X_BEFORE_NOTE, _yyChartOrigin, D, "RIGHT")
    End Sub

    Public Sub addBlock_B_CelkovaDodanaEnergie_2c_Grafy_PodilDodaneEnergieDleEnergonositele(D As PdfGenerator.Dataa.Data)
        ' The right pie starts at 403 (56 + 347), leaving a 13 px gap after the left frame.
        drawPieChart(56 + 347, _yyChartOrigin, D, "RIGHT")
    End Sub

    ''' <remarks>
    ''' Prvni blok, zacina na dalsi strance
    ''' </remarks>
    Public Sub addBlock_C_NeobnovitelnaPrimarniEnergie_0_Nadpis(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.C_NeobnovitelnaPrimarniEnergie_0_Nadpis
        block.init(D)

        addPage()

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 7
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_C_NeobnovitelnaPrimarniEnergie_1_Energonositele(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.C_NeobnovitelnaPrimarniEnergie_1_Energonositele
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 0.5
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_C_NeobnovitelnaPrimarniEnergie_2_NeobnovitelnaPrimarniEnergie(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.C_NeobnovitelnaPrimarniEnergie_2_NeobnovitelnaPrimarniEnergie
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 0.5
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_C_NeobnovitelnaPrimarniEnergie_3_Grafy(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.C_NeobnovitelnaPrimarniEnergie_3_Grafy
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Table)

        _yyChartOrigin = QP.pt2px(QP.yCurrent) - Y_PIE_CHART_ORIGIN_SHIFT
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_C_NeobnovitelnaPrimarniEnergie_3_Grafy_PodilDodaneEnergieDleUcelu(D As PdfGenerator.Dataa.Data)
        drawPieChart(X_BEFORE_NOTE, _yyChartOrigin, D, "RIGHT")
    End Sub

    Public Sub addBlock_C_NeobnovitelnaPrimarniEnergie_3_Grafy_PodilDodaneEnergieDleEnergonositele(D As PdfGenerator.Dataa.Data)
        drawPieChart(56 + 347, _yyChartOrigin, D, "RIGHT")
    End Sub

    ''' <summary>
    ''' The section D heading opens a page; the bar-chart blocks after it draw their charts inside
    ''' their own methods instead of through separate calls.
    ''' </summary>
    Public Sub addBlock_D_RocniPrubehDodaneEnergie_0_Nadpis(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.D_RocniPrubehDodaneEnergie_0_Nadpis
        block.init(D)

        addPage()

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_D_RocniPrubehDodaneEnergie_1a_BilanceDleEnergonositelu(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.D_RocniPrubehDodaneEnergie_1a_BilanceDleEnergonositelu
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 0.5
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_D_RocniPrubehDodaneEnergie_1b_RocniPrubehDleEnergonositelu(D As PdfGenerator.Dataa.Data)
        ' Unlike the pie sections, this block draws its chart straight after its table, so the
        ' table block and the chart cannot get out of order.
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.D_RocniPrubehDodaneEnergie_1b_RocniPrubehDleEnergonositelu
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Table)
        ' The bar shift of 236 is larger than the bar frame's height of 229, so the chart ends 7
        ' px above the cursor after the table.
        _yyChartOrigin = QP.pt2px(QP.yCurrent) - Y_BAR_CHART_ORIGIN_SHIFT

        drawStackedBarChart(X_BEFORE_NOTE, _yyChartOrigin, D)
        QP.yCurrent += 7

    End Sub

    Public Sub addBlock_D_RocniPrubehDodaneEnergie_2a_BilanceDleUceluSpotreby(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.D_RocniPrubehDodaneEnergie_2a_BilanceDleUceluSpotreby
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 0.5
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_D_RocniPrubehDodaneEnergie_2b_RocniPrubehDleUceluSpotreby(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.D_RocniPrubehDodaneEnergie_2b_RocniPrubehDleUceluSpotreby
        block.init(D)

        ' Opens a page when yCurrent is past 600 before measuring the table, like
        ' isThereEnoughSpace(600); this keeps the table and the chart it holds on one page.
        If QP.yCurrent > 600 Then addPage()

        QP.calculateHeights(block)
        QP.drawTable(block.Table)
        _yyChartOrigin = QP.pt2px(QP.yCurrent) - Y_BAR_CHART_ORIGIN_SHIFT

        ' The chart origin comes from the cursor after the table, so after a page break it is
        ' measured on the new page.
        drawStackedBarChart(X_BEFORE_NOTE, _yyChartOrigin, D)
        QP.yCurrent += 7
    End Sub


    Public Sub addBlock_E_BilanceTepelnychToku_0_Nadpis(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.E_BilanceTepelnychToku_0_Nadpis
        block.init(D)

        addPage()

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 7
    End Sub

    ''' <summary>
    ''' The "NeniRelevantni" variants draw a fixed heading and table in place of the full section;
    ''' the caller picks one variant or the other.
    ''' </summary>
    Public Sub addBlock_E_BilanceTepelnychToku_1_BilanceProRezimVytapeni_NeniRelevantni(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.E_BilanceTepelnychToku_1_BilanceProRezimVytapeni_NeniRelevantni
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 0.5
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_E_BilanceTepelnychToku_1a_BilanceProRezimVytapeni(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.E_BilanceTepelnychToku_1a_BilanceProRezimVytapeni
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_E_BilanceTepelnychToku_1b_PotrebaEnergieNaVytapeni(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.E_BilanceTepelnychToku_1b_PotrebaEnergieNaVytapeni
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_E_BilanceTepelnychToku_1c_Grafy(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.E_BilanceTepelnychToku_1c_Grafy
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Table)

        _yyChartOrigin = QP.pt2px(QP.yCurrent) - Y_PIE_CHART_ORIGIN_SHIFT
        QP.yCurrent += 7
    End Sub

    ''' <summary>
    ''' "LEFT_11" puts the legend on the left with 16 px rows and allows up to 11 entries, for the
    ''' chart with more items.
    ''' </summary>
    Public Sub addBlock_E_BilanceTepelnychToku_1c_Grafy_BilancePotrebyEnergieNaPokrytiTepelneZtraty(D As PdfGenerator.Dataa.Data)
        drawPieChart(X_BEFORE_NOTE, _yyChartOrigin, D, "LEFT_11")
    End Sub

    Public Sub addBlock_E_BilanceTepelnychToku_1c_Grafy_BilancePotrebyEnergieNaVytapeni(D As PdfGenerator.Dataa.Data)
        ' Both section E pies read the same _yyChartOrigin stored by
        ' addBlock_E_BilanceTepelnychToku_1c_Grafy, so they sit side by side at one height.
        drawPieChart(56 + 347, _yyChartOrigin, D, "LEFT")
    End Sub

    Public Sub addBlock_E_BilanceTepelnychToku_2_BilanceProRezimChlazeni_NeniRelevantni(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.E_BilanceTepelnychToku_2_BilanceProRezimChlazeni_NeniRelevantni
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 0.5
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_E_BilanceTepelnychToku_2a_BilanceProRezimChlazeni(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.E_BilanceTepelnychToku_2a_BilanceProRezimChlazeni
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_E_BilanceTepelnychToku_2b_PotrebaEnergieNaChlazeni(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.E_BilanceTepelnychToku_2b_PotrebaEnergieNaChlazeni
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_E_BilanceTepelnychToku_2c_Grafy(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.E_BilanceTepelnychToku_2c_Grafy
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Table)

        _yyChartOrigin = QP.pt2px(QP.yCurrent) - Y_PIE_CHART_ORIGIN_SHIFT
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_E_BilanceTepelnychToku_2c_Grafy_BilanceTepelnychToku(D As PdfGenerator.Dataa.Data)
        drawPieChart(X_BEFORE_NOTE, _yyChartOrigin, D, "LEFT")
    End Sub

    Public Sub addBlock_E_BilanceTepelnychToku_2c_Grafy_BilancePotrebyEnergieNaChlazeni(D As PdfGenerator.Dataa.Data)
        ' 403 is the same x as 56 + 347 used for the other right-hand pies.
        drawPieChart(403, _yyChartOrigin, D, "LEFT")
    End Sub

    Public Sub addBlock_F_ObalkaBudovy_0_Nadpis(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.F_ObalkaBudovy_0_Nadpis
        block.init(D)

        ' Section F starts on its own page; its later sub-blocks only break when the cursor passes
        ' their threshold.
        addPage()

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 7
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_F_ObalkaBudovy_1_StenyVnejsi(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.F_ObalkaBudovy_1_StenyVnejsi
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 0.5
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_F_ObalkaBudovy_2_Strechy(D As PdfGenerator.Dataa.Data)
        ' Opens a page when yCurrent is past 720 before this block is measured. The check does not
        ' use the block's measured height, so a block taller than the space left can still run
        ' past the bottom.
        isThereEnoughSpace(720)

        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.F_ObalkaBudovy_2_Strechy
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 0.5
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_F_ObalkaBudovy_3_PodlahyNadVenkovnimProstredim(D As PdfGenerator.Dataa.Data)
        isThereEnoughSpace(720)

        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.F_ObalkaBudovy_3_PodlahyNadVenkovnimProstredim
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 0.5
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_F_ObalkaBudovy_4_KonstrukceKZemine(D As PdfGenerator.Dataa.Data)
        isThereEnoughSpace(720)

        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.F_ObalkaBudovy_4_KonstrukceKZemine
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 0.5
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_F_ObalkaBudovy_5_KonstrukceKNevytapenymProstorum(D As PdfGenerator.Dataa.Data)
        isThereEnoughSpace(720)

        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.F_ObalkaBudovy_5_KonstrukceKNevytapenymProstorum
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 0.5
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_F_ObalkaBudovy_6_KonstrukceKSousedniBudove(D As PdfGenerator.Dataa.Data)
        isThereEnoughSpace(720)

        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.F_ObalkaBudovy_6_KonstrukceKSousedniBudove
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 0.5
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_F_ObalkaBudovy_7_VyplneOtvoru(D As PdfGenerator.Dataa.Data)
        isThereEnoughSpace(720)

        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.F_ObalkaBudovy_7_VyplneOtvoru
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 0.5
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_F_ObalkaBudovy_8_LehkyObvodovyPlast(D As PdfGenerator.Dataa.Data)
        isThereEnoughSpace(720)

        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.F_ObalkaBudovy_8_LehkyObvodovyPlast
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 0.5
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_F_ObalkaBudovy_9_TepelneVazby(D As PdfGenerator.Dataa.Data)
        ' This block uses a lower threshold (710), so it moves to a new page a little earlier than
        ' the other section F blocks.
        isThereEnoughSpace(710)

        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.F_ObalkaBudovy_9_TepelneVazby
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)

        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_G_TechnickeSystemyBudovy_0_Nadpis(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.G_TechnickeSystemyBudovy_0_Nadpis
        block.init(D)

        addPage()

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 7
    End Sub


    ''' <summary>
    ''' The heading ends with no gap added, so the next block's table joins it directly; 1a must be
    ''' followed by 1b.
    ''' </summary>
    Public Sub addBlock_G_TechnickeSystemyBudovy_1a_VytapeniNadpis(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.G_TechnickeSystemyBudovy_1a_VytapeniNadpis
        block.init(D)

        QP.calculateHeights(block)

        'Nasledujici blok bude v jedne carre s temto nadpisi, pokud bude blok prazdny tak nevykreslim.

        QP.drawTable(block.Heading)
    End Sub

    ''' <summary>
    ''' There is no space check here, so the table stays on the page with the 1a heading it belongs
    ''' to.
    ''' </summary>
    Public Sub addBlock_G_TechnickeSystemyBudovy_1b_VytapeniUvnitr(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.G_TechnickeSystemyBudovy_1b_VytapeniUvnitr
        block.init(D)
        QP.calculateHeights(block)

        QP.drawTable(block.Table)

        QP.yCurrent += 7

    End Sub

    Public Sub addBlock_G_TechnickeSystemyBudovy_1c_VytapeniMimo(D As PdfGenerator.Dataa.Data)
        ' Only the table is drawn; it follows the 1b table with the usual 7 gap, and it may move
        ' to a new page when yCurrent is past 640.
        isThereEnoughSpace(640)

        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.G_TechnickeSystemyBudovy_1c_VytapeniMimo
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Table)

        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_G_TechnickeSystemyBudovy_2a_ChlazeniNadpis(D As PdfGenerator.Dataa.Data)
        ' The space check comes before the heading, so a page break moves the heading together
        ' with the 2b table that follows it without a check.
        isThereEnoughSpace(640)

        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.G_TechnickeSystemyBudovy_2a_ChlazeniNadpis
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        ' Only the 0.5 joint gap is added, so the 2b table attaches directly below this heading.
        QP.yCurrent += 0.5
    End Sub

    Public Sub addBlock_G_TechnickeSystemyBudovy_2b_ChlazeniUvnitr(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.G_TechnickeSystemyBudovy_2b_ChlazeniUvnitr
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_G_TechnickeSystemyBudovy_2c_ChlazeniMimo(D As PdfGenerator.Dataa.Data)
        isThereEnoughSpace(640)

        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.G_TechnickeSystemyBudovy_2c_ChlazeniMimo
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_G_TechnickeSystemyBudovy_3_NuceneVetrani(D As PdfGenerator.Dataa.Data)
        isThereEnoughSpace(650)

        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.G_TechnickeSystemyBudovy_3_NuceneVetrani
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 0.5
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_G_TechnickeSystemyBudovy_4_UpravaVlhkosti(D As PdfGenerator.Dataa.Data)
        isThereEnoughSpace(650)

        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.G_TechnickeSystemyBudovy_4_UpravaVlhkosti
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 0.5
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub


    ''' <summary>
    ''' Same heading-then-table pairing as cooling: the space check runs here, and 5b follows with
    ''' no check of its own.
    ''' </summary>
    Public Sub addBlock_G_TechnickeSystemyBudovy_5a_PripravaTepleVodyNadpis(D As PdfGenerator.Dataa.Data)
        isThereEnoughSpace(640)

        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.G_TechnickeSystemyBudovy_5a_PripravaTepleVodyNadpis
        block.init(D)
        QP.calculateHeights(block)

        'Nasledujici blok bude v jedne carre s temto nadpisi, pokud bude blok prazdny tak se nevykresli.
        QP.drawTable(block.Heading)
    End Sub

    Public Sub addBlock_G_TechnickeSystemyBudovy_5b_PripravaTepleVodyUvnitr(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.G_TechnickeSystemyBudovy_5b_PripravaTepleVodyUvnitr
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_G_TechnickeSystemyBudovy_5c_PripravaTepleVodyMimo(D As PdfGenerator.Dataa.Data)
        isThereEnoughSpace(640)

        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.G_TechnickeSystemyBudovy_5c_PripravaTepleVodyMimo
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_G_TechnickeSystemyBudovy_6_Osvetleni(D As PdfGenerator.Dataa.Data)
        isThereEnoughSpace(650)

        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.G_TechnickeSystemyBudovy_6_Osvetleni
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 0.5
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub


    Public Sub addBlock_G_TechnickeSystemyBudovy_7a_KombinovanaVyrobaElektrinyATepla(D As PdfGenerator.Dataa.Data)
        ' Thresholds in section G range from 615 to 650; a lower value moves a block to a new page
        ' while more room remains, giving taller blocks more space.
        isThereEnoughSpace(635)

        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.G_TechnickeSystemyBudovy_7a_KombinovanaVyrobaElektrinyATepla
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 0.5
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_G_TechnickeSystemyBudovy_7b_KombinovanaVyrobaElektrinyATepla(D As PdfGenerator.Dataa.Data)
        isThereEnoughSpace(650)

        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.G_TechnickeSystemyBudovy_7b_KombinovanaVyrobaElektrinyATepla
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub


    Public Sub addBlock_G_TechnickeSystemyBudovy_8_SolarniTermickySystem(D As PdfGenerator.Dataa.Data)
        isThereEnoughSpace(650)

        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.G_TechnickeSystemyBudovy_8_SolarniTermickySystem
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 0.5
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_G_TechnickeSystemyBudovy_9_FotovoltaickySystem(D As PdfGenerator.Dataa.Data)
        ' The lowest threshold in section G (615), so this block starts a new page earliest.
        isThereEnoughSpace(615)

        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.G_TechnickeSystemyBudovy_9_FotovoltaickySystem
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_H_DoporuceniProSnizeniNarocnosti_0_Nadpis(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.H_DoporuceniProSnizeniNarocnosti_0_Nadpis
        block.init(D)

        addPage()

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 7
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_H_DoporuceniProSnizeniNarocnosti_1_SnizeniCelkoveDodaneEnergie(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.H_DoporuceniProSnizeniNarocnosti_1_SnizeniCelkoveDodaneEnergie
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_H_DoporuceniProSnizeniNarocnosti_2_PosouzeniProveditelnosti(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.H_DoporuceniProSnizeniNarocnosti_2_PosouzeniProveditelnosti
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    ''' <summary>
    ''' After the heading and table, class badges are painted at fixed Px heights (957 and 992) that
    ''' do not depend on yCurrent, so they line up only when this table ends where those heights
    ''' expect. D rows 1 and 2, column 7, hold the two class letters.
    ''' </summary>
    Public Sub addBlock_H_DoporuceniProSnizeniNarocnosti_3_NavrzenySouborOpatreni(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.H_DoporuceniProSnizeniNarocnosti_3_NavrzenySouborOpatreni
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)

        QP.yCurrent += 0.5
        QP.drawTable(block.Table)

        QP.yCurrent += 7

        ' One entry per badge row: the assessed building and the proposed set of measures.
        Dim drawingClassColors As New Dictionary(Of String, Single)
        With drawingClassColors
            .Add("hodnoceni-budova", 957)
            .Add("soubor-navrzenych-opatreni", 992)
        End With

        Dim ii As Integer = 0
        For Each item In drawingClassColors
            Dim yy As Single = item.Value
            ' ii maps the first entry to D row 1 and the second to row 2.
            Dim OOclass As String = D.Value(ii + 1, 7)

            ' A missing or unknown letter leaves that row without a badge.
            If _classColors.ContainsKey(OOclass) Then

                QP.drawRotatedRectanglePx(New Properties.ColorBack(_classColors(OOclass)), 664.55, yy + 6.43, 16, 10, 50)
                QP.drawRotatedRectanglePx(New Properties.ColorBack(_classColors(OOclass)), 656.9, yy, 16, 10, -50)
                ' The same badge as the page-1 indicators, moved 37 px left: the square's x is
                ' Y_NEW_PAGE (667), inside the 663–691 strip span.
                QP.drawRectanglePx(New Properties.ColorBack(_classColors(OOclass)), Y_NEW_PAGE, yy - 12, 24, 24)
                QP.drawParagraphPx(New Contents.Paragraph("<b>" + OOclass + "</b>", New Properties.TextSize(18), New Properties.AlignHorizontal("center"), New Properties.ColorFore("#FFFFFF")), 665, yy - 13, 24)

                QP.drawRectanglePx(New Properties.ColorBack("#FFFFFF"), 663, yy - 12 - 3, 28, 3)
                QP.drawRectanglePx(New Properties.ColorBack("#FFFFFF"), 663, yy + 12, 28, 3)
            End If

            ii += 1
        Next

    End Sub

    Public Sub addBlock_I_PrehledPlneniPozadavku_0_Nadpis(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.I_PrehledPlneniPozadavku_0_Nadpis
        block.init(D)

        addPage()

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_I_PrehledPlneniPozadavku_1_CelkoveHodnoceni(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.I_PrehledPlneniPozadavku_1_CelkoveHodnoceni
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 0.5
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_I_PrehledPlneniPozadavku_2_ReferencniBudova(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.I_PrehledPlneniPozadavku_2_ReferencniBudova
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_I_PrehledPlneniPozadavku_3_PrehledPlneniZavaznychPozadavku(D As PdfGenerator.Dataa.Data)
        ' Opens a page when yCurrent is past 650, before the heading of the requirements overview
        ' that the 3a–3e blocks continue.
        isThereEnoughSpace(650)

        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.I_PrehledPlneniPozadavku_3_PrehledPlneniZavaznychPozadavku
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_I_PrehledPlneniPozadavku_3a_MeneneNoveStavebniPrvkyKonstrukce_NeniRelevantni(D As PdfGenerator.Dataa.Data)
    End Sub

    Public Sub addBlock_I_PrehledPlneniPozadavku_3a_MeneneNoveStavebniPrvkyKonstrukce(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.I_PrehledPlneniPozadavku_3a_MeneneNoveStavebniPrvkyKonstrukce
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_I_PrehledPlneniPozadavku_3b_MeneneNoveTechnickeSystemy_NeniRelevantni(D As PdfGenerator.Dataa.Data)
        ' The not-relevant variants of 3b–3e use the higher thresholds 715–725, and the full
        ' variants mostly 705, so the full tables move to a new page a little earlier.
        isThereEnoughSpace(725)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.I_PrehledPlneniPozadavku_3b_MeneneNoveTechnickeSystemy_NeniRelevantni
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_I_PrehledPlneniPozadavku_3b_MeneneNoveTechnickeSystemy(D As PdfGenerator.Dataa.Data)
        isThereEnoughSpace(705)

        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.I_PrehledPlneniPozadavku_3b_MeneneNoveTechnickeSystemy
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_I_PrehledPlneniPozadavku_3c_ObalkaBudovy_NeniRelevantni(D As PdfGenerator.Dataa.Data)
        isThereEnoughSpace(715)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.I_PrehledPlneniPozadavku_3c_ObalkaBudovy_NeniRelevantni
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_I_PrehledPlneniPozadavku_3c_ObalkaBudovy(D As PdfGenerator.Dataa.Data)
        isThereEnoughSpace(705)

        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.I_PrehledPlneniPozadavku_3c_ObalkaBudovy
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub


    Public Sub addBlock_I_PrehledPlneniPozadavku_3d_CelkovaDodanaEnergie_NeniRelevantni(D As PdfGenerator.Dataa.Data)
        isThereEnoughSpace(715)

        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.I_PrehledPlneniPozadavku_3d_CelkovaDodanaEnergie_NeniRelevantni
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_I_PrehledPlneniPozadavku_3d_CelkovaDodanaEnergie(D As PdfGenerator.Dataa.Data)
        isThereEnoughSpace(715)

        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.I_PrehledPlneniPozadavku_3d_CelkovaDodanaEnergie
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_I_PrehledPlneniPozadavku_3e_PrimarniEnergieZNeobnovitelnychZdrojuEnergie_NeniRelevantni(D As PdfGenerator.Dataa.Data)
        isThereEnoughSpace(715)

        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.I_PrehledPlneniPozadavku_3e_PrimarniEnergieZNeobnovitelnychZdrojuEnergie_NeniRelevantni
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_I_PrehledPlneniPozadavku_3e_PrimarniEnergieZNeobnovitelnychZdrojuEnergie(D As PdfGenerator.Dataa.Data)
        isThereEnoughSpace(705)

        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.I_PrehledPlneniPozadavku_3e_PrimarniEnergieZNeobnovitelnychZdrojuEnergie
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_J_OstatniUdaje_0_Nadpis(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.J_OstatniUdaje_0_Nadpis
        block.init(D)

        addPage()

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_J_OstatniUdaje_1_MetodaVypoctu(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.J_OstatniUdaje_1_MetodaVypoctu
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 0.5
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_J_OstatniUdaje_2_UdajeOProjektoveDokumentaciStavby_NeniRelevantni(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.J_OstatniUdaje_2_UdajeOProjektoveDokumentaciStavby_NeniRelevantni
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 0.5
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_J_OstatniUdaje_2_UdajeOProjektoveDokumentaciStavby(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.J_OstatniUdaje_2_UdajeOProjektoveDokumentaciStavby
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 0.5
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_J_OstatniUdaje_3_DalsiZdrojeInformaci(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.J_OstatniUdaje_3_DalsiZdrojeInformaci
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 0.5
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    ''' <summary>
    ''' Section K does not start a new page; it continues after section J with an extra gap.
    ''' </summary>
    Public Sub addBlock_K_EnergetickySpecialista_0_Nadpis(D As PdfGenerator.Dataa.Data)
        ' The extra 20 is added on top of the 7 left by the previous block, giving 27 above this
        ' heading.
        QP.yCurrent += 20

        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.K_EnergetickySpecialista_0_Nadpis
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_K_EnergetickySpecialista_1_EnergetickySpecialista(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.K_EnergetickySpecialista_1_EnergetickySpecialista
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.yCurrent += 0.5
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_K_EnergetickySpecialista_2_UrcenaOsoba_NeniRelevantni(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.K_EnergetickySpecialista_2_UrcenaOsoba_NeniRelevantni
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_K_EnergetickySpecialista_2_UrcenaOsoba(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.K_EnergetickySpecialista_2_UrcenaOsoba
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    Public Sub addBlock_K_EnergetickySpecialista_3_PlatnostPrukazu(D As PdfGenerator.Dataa.Data)
        Dim block As New Blocks.ProtokolEnergetickeNarocnostiBudovy2020.K_EnergetickySpecialista_3_PlatnostPrukazu
        block.init(D)

        QP.calculateHeights(block)

        QP.drawTable(block.Heading)
        QP.drawTable(block.Table)
        QP.yCurrent += 7
    End Sub

    ''' <summary>
    ''' Draws one framed pie chart with a legend at a Px top-left corner, 334 × 190 px. D rows give
    ''' slices (label, value, colour). legendPosition picks the layout; any value other than the
    ''' three cases leaves the chart and legend areas at zero size at (0, 0).
    ''' </summary>
    Private Sub drawPieChart(xx As Single, yy As Single, D As PdfGenerator.Dataa.Data, legendPosition As String) 'pocatecni yy pro vykresleni grafu
        ' Width 56 + 626 − 56 − 292 = 334 px and height 360 − 170 = 190 px, so two charts fit side
        ' by side at x 56 and x 403.
        Dim cArea As New Dataa.Area(xx, yy, 56 + 626 - 56 - 292, 360 - 170)
        Dim cAreaChartData As New Dataa.Area(0, 0, 0, 0)
        Dim cAreaPicturesOfLegend As New Dataa.Area(0, 0, 0, 0)
        Dim cAreaTextOfLegend As New Dataa.Area(0, 0, 0, 0)

        Dim ySpace As Single = 26

        ' "RIGHT" puts the pie on the left with the legend to its right. The two "LEFT" layouts
        ' put the legend on the left and the pie 180 px in, differing only in legend start (16 vs
        ' 10) and row spacing (26 vs 16).
        Select Case legendPosition
            Case "RIGHT"
                ' The pie is a 148 px square 8 px in; legend swatches start at +164, and their
                ' text starts 1 px higher than the swatch and 14 px right of it.
                cAreaChartData = New Dataa.Area(cArea.xx + 8, cArea.yy + 22, 148, 148)
                cAreaPicturesOfLegend = New Dataa.Area(cArea.xx + 164, cArea.yy + 13, 9, 9)
                cAreaTextOfLegend = New Dataa.Area(cAreaPicturesOfLegend.xx + 14, cAreaPicturesOfLegend.yy - 1, 200 - 46, 0)
            Case "LEFT" 'vysvetlivky vlevo, graf vpravo
                ' With the pie at +180, the 148 px circle ends at +328, just inside the 334 px
                ' frame.
                cAreaChartData = New Dataa.Area(cArea.xx + 180, cArea.yy + 22, 148, 148)
                cAreaPicturesOfLegend = New Dataa.Area(cArea.xx + 8, cArea.yy + 16, 9, 9)
                cAreaTextOfLegend = New Dataa.Area(cAreaPicturesOfLegend.xx + 14, cAreaPicturesOfLegend.yy, 200 - 46, 0)
            Case "LEFT_11" 'vysvetlivky vlevo, graf vpravo, hustota v prvni sekci bude pro vice polozek
                cAreaChartData = New Dataa.Area(cArea.xx + 180, cArea.yy + 22, 148, 148)
                ' Starting 6 px higher and using 16 px rows lets 11 entries fit: the last row
                ' begins at 10 + 10 × 16 = 170 px.
                cAreaPicturesOfLegend = New Dataa.Area(cArea.xx + 8, cArea.yy + 10, 9, 9)
                cAreaTextOfLegend = New Dataa.Area(cAreaPicturesOfLegend.xx + 14, cAreaPicturesOfLegend.yy, 200 - 46, 0)
                ' Legend row pitch; 7 rows at 26 px span 156 px of the 190 px frame.
                ySpace = 16
        End Select

        QP.drawRectanglePx(New Properties.ColorBack("#FFFFFF"), cArea.xx, cArea.yy, cArea.ww, cArea.hh)
        QP.drawLineHorizontalPx(New Properties.ColorBack("#000000"), cArea.xx, cArea.yy, cArea.ww, 0.3)
        QP.drawLineHorizontalPx(New Properties.ColorBack("#000000"), cArea.xx, cArea.yy + cArea.hh, cArea.ww, 0.3)
        QP.drawLineVerticalPx(New Properties.ColorBack("#000000"), cArea.xx, cArea.yy, 0.3, cArea.hh)
        QP.drawLineVerticalPx(New Properties.ColorBack("#000000"), cArea.xx + cArea.ww, cArea.yy, 0.3, cArea.hh)

        Dim PieItems As New List(Of Dataa.PieItemV2)


        ' Every row becomes a slice before any legend is drawn, so slices beyond the legend limit
        ' still appear in the pie.
        For iRow As Integer = 1 To D.Count() 'nejprve nactu vsechny polozky, abych ziskal index
            PieItems.Add(New Dataa.PieItemV2(D.Value(iRow, 1), D.Value(iRow, 2), New Properties.ColorBack(D.Value(iRow, 3))))
        Next

        ' The same pie.wmf name as on page 1, in the output file's directory.
        Dim pieFilePath As String = New IO.FileInfo(filePathOutput).DirectoryName + "\" + "pie.wmf"

        QP.drawPiePx(pieFilePath, PieItems, cAreaChartData.xx, cAreaChartData.yy, cAreaChartData.ww, cAreaChartData.hh)

        'nyní již výpis textů

        Dim iLegend As Integer = 0
        For Each pieItem In PieItems
            ' "LEFT_11" stops after 11 entries (0–10) and the other layouts after 7 (0–6); Return
            ' is safe because nothing follows the loop.
            If legendPosition = "LEFT_11" And iLegend > 10 Then Return
            If legendPosition <> "LEFT_11" And iLegend > 6 Then Return

            QP.drawRectanglePx(New Properties.ColorBack(pieItem.colorBack.ToString), cAreaPicturesOfLegend.xx, cAreaPicturesOfLegend.yy + iLegend * ySpace, cAreaPicturesOfLegend.ww, cAreaPicturesOfLegend.hh)
            QP.drawParagraphPx(New Contents.Paragraph("<b>" + pieItem.ToString + "</b>", New Properties.TextSize(8), New Properties.AlignHorizontal("left")), cAreaTextOfLegend.xx, cAreaTextOfLegend.yy + iLegend * ySpace, cAreaTextOfLegend.ww)

            iLegend += 1
        Next

    End Sub

    ''' <summary>
    ''' Draws a framed monthly stacked bar chart at a Px corner. D row 1 holds the axis title and
    ''' tick labels, row 2 the month labels, and each row from 3 one energy carrier: name, colour,
    ''' then monthly values from column 3. Each month's bars stack upward in carrier order, and a
    ''' legend of up to seven carriers runs along the bottom.
    ''' </summary>
    Private Sub drawStackedBarChart(xx As Single, yy As Single, D As PdfGenerator.Dataa.Data)
        ' Width 56 + 263 − 56 + 359 + 56 + 3 = 681 px and height 229 px; the plot area inside is
        ' 600 × 165 px, 65 px from the left and 16 px from the top.
        Dim cArea As New Dataa.Area(xx, yy, 56 + 263 - 56 + 359 + 56 + 3, 229)
        ' Only the top is rounded, so gridlines and bar bases fall on whole Px values.
        Dim cAreaChartDataBarAndAxisXY As New Dataa.Area(cArea.xx + 65, Math.Round(cArea.yy + 16), 600, 165)
        Dim cAreaPicturesOfLegend As New Dataa.Area(cArea.xx + 65, cArea.yy + 210, 7, 7)

        QP.drawRectanglePx(New Properties.ColorBack("#FFFFFF"), cArea.xx, cArea.yy, cArea.ww, cArea.hh)
        QP.drawLineHorizontalPx(New Properties.ColorBack("#000000"), cArea.xx, cArea.yy, cArea.ww, 0.3)
        QP.drawLineHorizontalPx(New Properties.ColorBack("#000000"), cArea.xx, cArea.yy + cArea.hh, cArea.ww, 0.3)
        QP.drawLineVerticalPx(New Properties.ColorBack("#000000"), cArea.xx, cArea.yy, 0.3, cArea.hh)
        QP.drawLineVerticalPx(New Properties.ColorBack("#000000"), cArea.xx + cArea.ww, cArea.yy, 0.3, cArea.hh)

        ' The number of tick labels is row 1's count minus the title cell; with 7 cells there are
        ' 6 ticks.
        Dim iMax As Integer = D.Count(1) - 1
        ' Ticks are spread so the first sits on the baseline and the last at the top: 6 ticks give
        ' 165 / 5 = 33 px steps.
        Dim yyChartCoors As Single = cAreaChartDataBarAndAxisXY.hh / (iMax - 1)
        Dim yyChartCoorsValue As Single = 0

        'osa Y - mereni
        For i As Integer = 1 To iMax
            ' Tick i is (i − 1) steps above the baseline, so tick 1 coincides with the baseline
            ' drawn again at the end.
            yyChartCoorsValue = cAreaChartDataBarAndAxisXY.yy + cAreaChartDataBarAndAxisXY.hh - (i - 1) * yyChartCoors
            QP.drawLineHorizontalPx(New Properties.ColorBack("#8A8A8B"), cAreaChartDataBarAndAxisXY.xx, yyChartCoorsValue, cAreaChartDataBarAndAxisXY.ww, 0.3)
            ' Labels are right-aligned in a 35 px box ending 5 px left of the plot, raised 5 px so
            ' they centre on their gridline.
            QP.drawParagraphPx(New Contents.Paragraph(D.Value(1, i + 1), New Properties.TextSize(6), New Properties.AlignHorizontal("right"), New Properties.ColorFore("#8A8A8B")), cAreaChartDataBarAndAxisXY.xx - 40, yyChartCoorsValue - 5, 35)
        Next

        ' The axis title runs vertically 50 px left of the plot, along the plot's full height,
        ' starting from its bottom edge.
        QP.drawParagraphVerticalPx(New Contents.ParagraphVertical(D.Value(1, 1), New Properties.TextSize(6), New Properties.AlignHorizontal("center"), New Properties.ColorFore("#8A8A8B")), cAreaChartDataBarAndAxisXY.xx - 50, cAreaChartDataBarAndAxisXY.yy + cAreaChartDataBarAndAxisXY.hh, cAreaChartDataBarAndAxisXY.hh, 10)

        'osa X
        Dim iMesicMax As Integer = D.Count(2) 'spazi 0 - 12 mesiců
        ' Each month gets an equal slot: 12 months give 600 / 12 = 50 px.
        Dim xxCoor As Single = cAreaChartDataBarAndAxisXY.ww / iMesicMax
        Dim xxCoorValue As Single = 0
        For i As Integer = 1 To iMesicMax
            xxCoorValue = cAreaChartDataBarAndAxisXY.xx + (i - 1) * xxCoor
            QP.drawLineVerticalPx(New Properties.ColorBack("#8A8A8B"), xxCoorValue, cAreaChartDataBarAndAxisXY.yy + cAreaChartDataBarAndAxisXY.hh, 0.3, 3)
            ' Month labels are centred in their slot, 6 px under the baseline, below the 3 px tick
            ' marks.
            QP.drawParagraphPx(New Contents.Paragraph(D.Value(2, i), New Properties.TextSize(6), New Properties.AlignHorizontal("center"), New Properties.ColorFore("#8A8A8B")), xxCoorValue, cAreaChartDataBarAndAxisXY.yy + cAreaChartDataBarAndAxisXY.hh + 6, xxCoor)
        Next
        ' Closes the last slot with a tick at the right edge, since the loop only marks slot
        ' starts.
        QP.drawLineVerticalPx(New Properties.ColorBack("#8A8A8B"), cAreaChartDataBarAndAxisXY.xx + cAreaChartDataBarAndAxisXY.ww, cAreaChartDataBarAndAxisXY.yy + cAreaChartDataBarAndAxisXY.hh, 0.3, 3)

        'Sloupce
        iMax = D.Count() - 2 'pocet sloupců 10 - energonositelu
        ' The span between D.LastValue(1) and the first tick label D.Value(1, 2) sets the scale:
        ' bar heights are value / span × 165. With ticks 0–50, a value of 20 gives round(20 / 50 ×
        ' 165) = 66 px. The carrier count used next is every row after the first two.
        Dim daysInYear As Single = CSng(D.LastValue(1)) - CSng(D.Value(1, 2))
        ' One running stack top per month, starting at the baseline; each carrier's segment is
        ' drawn upward from it.
        Dim yyCurrent As New List(Of Single)
        For i As Integer = 1 To iMesicMax
            yyCurrent.Add(cAreaChartDataBarAndAxisXY.yy + cAreaChartDataBarAndAxisXY.hh)
        Next

        ' Carriers are stacked in row order, so row 3's colour always sits at the bottom of each
        ' bar.
        For iEnergonositel As Integer = 1 To iMax
            For iMesic As Integer = 1 To iMesicMax
                ' D column iMesic + 2 is the month's value for this carrier, and the result is
                ' rounded to whole Px.
                Dim yyBeginNext As Single = Math.Round(CSng(D.Value(iEnergonositel + 2, iMesic + 2)) / daysInYear * cAreaChartDataBarAndAxisXY.hh)
                ' Segments that round to 0 are skipped and leave the stack top unchanged, so tiny
                ' values neither draw slivers nor move later segments.
                If yyBeginNext <> 0 Then
                    ' Bars are inset 13 px on each side of their slot, so a 50 px slot gives a 24
                    ' px bar.
                    Dim xxBar As Single = cAreaChartDataBarAndAxisXY.xx + (iMesic - 1) * xxCoor + 13
                    Dim yyBar As Single = yyCurrent(iMesic - 1)
                    Dim wwBar As Single = xxCoor - 26
                    ' A negative height draws the segment upward from the current stack top.
                    Dim hhBar As Single = -yyBeginNext

                    QP.drawRectanglePx(New Properties.ColorBack(D.Value(iEnergonositel + 2, 2)), xxBar, yyBar, wwBar, hhBar)

                    ' The next carrier for this month starts where this segment ended: a 66 px
                    ' segment from baseline 181 moves the top to 115.
                    yyCurrent(iMesic - 1) = yyBar - yyBeginNext 'znovu prepocitam pro dalsi pruchod
                End If
            Next
        Next

        ' The legend lists at most seven carriers, spread evenly across the 600 px: seven give
        ' slots of about 85.7 px, four give 150 px.
        iMax = Math.Min(D.Count() - 2, 7)
        ' xxCoor is reused, now as the legend slot width rather than the month slot width.
        xxCoor = cAreaChartDataBarAndAxisXY.ww / iMax
        Dim xxCurrent As Single = 0
        For i As Integer = 1 To iMax
            xxCurrent = cAreaChartDataBarAndAxisXY.xx + (i - 1) * xxCoor
            QP.drawRectanglePx(New Properties.ColorBack(D.Value(i + 2, 2)), xxCurrent, cAreaPicturesOfLegend.yy, cAreaPicturesOfLegend.ww, cAreaPicturesOfLegend.hh)
            ' Names start 10 px right of the 7 px swatch and are limited to the slot width minus
            ' 20, so long names do not run into the next entry.
            QP.drawParagraphPx(New Contents.Paragraph(D.Value(i + 2, 1), New Properties.TextSize(6), New Properties.AlignHorizontal("left"), New Properties.ColorFore("#8A8A8B")), xxCurrent + 10, cAreaPicturesOfLegend.yy - 1, xxCoor - 20)
        Next

        ' The baseline is drawn last, so it shows over the bottom edges of the bars.
        QP.drawLineHorizontalPx(New Properties.ColorBack("#8A8A8B"), cAreaChartDataBarAndAxisXY.xx, cAreaChartDataBarAndAxisXY.yy + cAreaChartDataBarAndAxisXY.hh, cAreaChartDataBarAndAxisXY.ww, 0.3)

    End Sub

    ''' <summary>
    ''' Reports whether D carries any real content: no rows counts as empty, and so does a set where
    ''' every cell is "" or "x". Rows whose first cell starts with "@@" are ignored completely.
    ''' </summary>
    Private Function isBlockEmpty(D As PdfGenerator.Dataa.Data)
        If D.Count = 0 Then
            Return True
        End If

        ' getValues gives rows as lists of cell strings, and line(0) below is the first cell of
        ' each row.
        Dim list As List(Of List(Of String))
        list = D.getValues

        For Each line In list
            ' Only first cells longer than two characters are checked, so a cell of exactly "@@"
            ' is not ignored and its row is checked as data.
            If line(0).Length > 2 Then
                If line(0).Substring(0, 2) = "@@" Then Continue For
            End If
            For Each value In line
                ' A single non-empty cell that is not "x" makes the block non-empty; for example,
                ' a row of "x", "", "12" returns False.
                If value <> String.Empty And value <> "x" Then Return False
            Next
        Next

        ' Reached only when every checked cell was empty or "x".
        Return True
    End Function

    ''' <summary>
    ''' Opens a new page when the cursor is already past yy, given in the same units as yCurrent.
    ''' With 720, a cursor at 730 opens a page and 700 does not. The block's measured height is
    ''' never consulted, so each caller's threshold must leave enough room.
    ''' </summary>
    Private Sub isThereEnoughSpace(yy As Integer)
        ' A strict comparison: a cursor exactly at the threshold stays on the current page.
        If QP.yCurrent > yy Then
            addPage()
        End If

    End Sub
End Class
End Namespace
