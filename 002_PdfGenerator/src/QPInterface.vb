' Builds a PDF through a single PDF library object and lays content out page by page. start
' creates and unlocks the library, stores two document constants, sets A4 size and registers one
' font family. addPage then fixes a frame of margins and a vertical cursor that the drawing
' methods read and advance, and save writes the file and drops the library object. Inputs are in
' points, or in pixels for the Px variants, which convert through px2pt. Tables are measured
' first, with row heights taken from the library's HTML text height, and then drawn row by row; a
' row that starts too low triggers a page break with continuation notes, after which the table is
' drawn again. Every form field takes its name from one shared counter.
Imports PdfGenerator.Contents
Imports PdfGenerator.Contents.Tables
Imports PdfGenerator.Outputs.Blocks
Imports System.IO
Imports PdfGenerator.Properties

Namespace PdfGenerator
''' <summary>
''' Keeps the layout cursor and frame as fields, so every method that uses them expects addPage to
''' have been called on the current page.
''' </summary>
Public Class QPInterface
    Private Const DOCUMENT_AUTHOR As String = "Drasavio software"
    Private Const DOCUMENT_TITLE As String = "Průkaz energetické náročnosti budovy"

    ''' <summary>
    ''' Stays Nothing until start runs and is set back to Nothing by save, so every drawing or
    ''' measuring call must come between those two.
    ''' </summary>
    Private QP As DebenuPDFLibraryDLL0914.PDFLibrary = Nothing
    ''' <summary>
    ''' Handles returned when the subsetted faces are added (regular, bold, bold italic, italic).
    ''' The rotated-text methods pick one of them from the markup, and the same handles are
    ''' registered as the HTML default fonts.
    ''' </summary>
    Private font As Integer
    Private fontB As Integer
    Private fontBI As Integer
    Private fontI As Integer
    Private fontForm As Integer
    Private fontBForm As Integer
    ''' <summary>
    ''' Suffix for form field names, shared by text boxes, check boxes and choices and raised after
    ''' each field. A text box followed by a check box therefore gets the names txt1 and chk2.
    ''' </summary>
    Private fieldId As Integer = 1

    ''' <summary>
    ''' -1 means no page has been opened yet. The first addPage draws on the library's initial page
    ''' instead of calling NewPage.
    ''' </summary>
    Private __page As Integer = -1
    ''' <summary>
    ''' Exposes the integer page counter as a Single.
    ''' </summary>
    Public ReadOnly Property page As Single
        Get
            Return __page
        End Get
    End Property

    ''' <summary>
    ''' Left edge of the content frame. Paragraph and table widths are measured from here to xRight.
    ''' </summary>
    Private __xLeft As Single
    Public Property xLeft As Single
        Get
            Return __xLeft
        End Get
        Set(value As Single)
            __xLeft = value
        End Set
    End Property

    Private __xRight As Single
    Public Property xRight As Single
        Get
            Return __xRight
        End Get
        Set(value As Single)
            __xRight = value
        End Set
    End Property

    Private __yTop As Single
    Public Property yTop As Single
        Get
            Return __yTop
        End Get
        Set(value As Single)
            __yTop = value
        End Set
    End Property

    ''' <summary>
    ''' y value where the cursor restarts after drawTPart breaks a table onto a new page. It is set
    ''' only by addPage, with 60 as the default.
    ''' </summary>
    Private __yTopContent As Single

    ''' <summary>
    ''' Vertical cursor. drawParagraph moves it down by each paragraph's height and drawTPart moves
    ''' it down by each row's height.
    ''' </summary>
    Private __yCurrent As Single
    Public Property yCurrent As Single
        Get
            Return __yCurrent
        End Get
        Set(value As Single)
            __yCurrent = value
        End Set
    End Property

    ''' <summary>
    ''' Lower limit of the content area. drawTPart starts a new page once the cursor passes 40 units
    ''' above it.
    ''' </summary>
    Private __yBottom As Single
    Public Property yBottom As Single
        Get
            Return __yBottom
        End Get
        Set(value As Single)
            __yBottom = value
        End Set
    End Property

    ''' <summary>
    ''' Exactly "en" selects the English continuation note when a table splits. Any other value
    ''' selects the Czech note.
    ''' </summary>
    Private __language As String = "cs"
    Public Property language As String
        Get
            Return __language
        End Get
        Set(value As String)
            __language = value
        End Set
    End Property


    ''' <summary>
    ''' Must be the first call on a new document. The font name must equal "CALIBRI" exactly, with
    ''' the same case, to pick Calibri; any other value loads Arial.
    ''' </summary>
    Public Sub start(ByVal font As String)
        QP = New DebenuPDFLibraryDLL0914.PDFLibrary("DebenuPDFLibraryDLL0914.dll")
        ' UnlockKey must return 1. Any other result stops setup with code "101" before any
        ' document settings are applied.
        If QP.UnlockKey("YOUR_PDF_LIBRARY_LICENSE_KEY") <> 1 Then
            Throw New PdfGeneratorException("101")
        End If
        ' The author and title constants are stored as information entries 1 and 2.
        QP.SetInformation(1, DOCUMENT_AUTHOR)
        QP.SetInformation(2, DOCUMENT_TITLE)
        QP.SetPageSize("A4")
        ' The layout code assumes y grows toward the bottom of the page: the cursor advances by
        ' adding heights and a page break triggers once it exceeds yBottom.
        QP.SetOrigin(1)

        If font = "CALIBRI" Then
            loadFontsCalibri()
        Else
            loadFontsArial()
        End If


    End Sub


    ''' <summary>
    ''' Opens a page and resets the frame, placing the cursor at yTop. yTopContent is kept only for
    ''' later automatic table page breaks, so a page opened here starts at yTop.
    ''' </summary>
    Public Sub addPage(ByVal xLeft As Single, ByVal yTop As Single, ByVal xRight As Single, ByVal yBottom As Single, Optional ByVal yTopContent As Single = 60)
        ' The first call only numbers the page as 1. Each later call appends a library page and
        ' raises the counter, so __page matches the number of pages opened here.
        If __page = -1 Then
            __page = 1
        Else
            QP.NewPage()
            __page += 1
        End If
        __xLeft = xLeft
        __xRight = xRight
        __yTop = yTop
        __yTopContent = yTopContent
        __yCurrent = yTop
        __yBottom = yBottom
    End Sub

    ''' <summary>
    ''' Changes the page the library draws on without touching __page or the cursor, so cursor-based
    ''' drawing afterwards still uses the coordinates of the current layout page.
    ''' </summary>
    Public Sub selectPage(ByVal page As Integer)
        QP.SelectPage(page)
    End Sub

    Public Function countPages() As Integer
        Return QP.PageCount
    End Function

    ''' <summary>
    ''' Compresses the content before writing. The library object is released afterwards, so a
    ''' further document needs start again.
    ''' </summary>
    Public Sub save(ByVal fileName As String, Optional ByVal open As Boolean = False)
        QP.CompressContent()
        ' A result other than 1 raises code "104" and leaves QP set, because the release comes
        ' after the check.
        If QP.SaveToFile(fileName) <> 1 Then
            Throw New PdfGeneratorException("104")
        End If
        QP = Nothing

        ' The file already exists when this runs. Process.Start hands the path to the shell's
        ' associated program, and any failure there is rethrown as code "105".
        If open Then
            Try
                System.Diagnostics.Process.Start(fileName)
            Catch ex As Exception
                Throw New PdfGeneratorException("105")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Divides by a fixed ratio. For example, 100 px becomes about 74.94 pt. The Integer overload
    ''' lets integer arguments bind here without ambiguity.
    ''' </summary>
    Public Function px2pt(ByVal value As Integer) As Single
        Dim px2ptRatio As Single = 1.3344538
        Return value / px2ptRatio
    End Function
    Public Function px2pt(ByVal value As Single) As Single
        Dim px2ptRatio As Single = 1.3344538
        Return value / px2ptRatio
    End Function
    ''' <summary>
    ''' Inverse of px2pt. For example, 74.94 pt becomes about 100 px.
    ''' </summary>
    Public Function pt2px(ByVal value As Single) As Single
        Dim px2ptRatio As Single = 1.3344538
        Return value * px2ptRatio
    End Function

    ''' <summary>
    ''' Scales a 0 to 255 channel to the 0 to 1 range using floating division. For example, 128
    ''' becomes about 0.502.
    ''' </summary>
    Private Function c(ByVal value As Integer) As Single
        Return value / 255
    End Function

    ''' <summary>
    ''' Measures at the same width drawParagraph uses, the frame width minus the paragraph's left
    ''' margin, so the stored height matches the real wrapping. With xLeft 40, xRight 555 and
    ''' marginLeft 10 the width is 505.
    ''' </summary>
    Public Sub calculateParagraphHeight(ByVal P As Paragraph)
        P.setHeight(QP.GetHTMLTextHeight(__xRight - __xLeft - P.marginLeft, P.ToString()))

        'http://www.pdflib.com/developer/quickpdf/vbnet/new_in_version_501/drawhtmltextbox/6/
        'http://www.pdflib.com/developer/quickpdf/vbnet/reference/drawtext/6/#getcharsthatfit
    End Sub

    ''' <summary>
    ''' A marginLeft of 0 or less keeps the paragraph's own margin. A height already stored, for
    ''' example by calculateHeights, is reused and not measured again, so change the margin before
    ''' measuring.
    ''' </summary>
    Public Sub drawParagraph(ByVal P As Paragraph, Optional ByVal marginLeft As Single = 0)
        If marginLeft > 0 Then P.marginLeft = marginLeft
        If P.getHeight = 0 Then calculateParagraphHeight(P)

        ' Draws at the cursor inside the frame. The next line then moves the cursor down by the
        ' stored height, so consecutive paragraphs stack without overlap.
        QP.DrawHTMLText(__xLeft + P.marginLeft, __yCurrent, __xRight - __xLeft - P.marginLeft, P.ToString)

        Me.yCurrent += P.getHeight
    End Sub

    ''' <summary>
    ''' Places the paragraph at absolute coordinates and width. It ignores the frame, the paragraph
    ''' margin and the cursor, which stays where it was.
    ''' </summary>
    Public Sub drawParagraph(ByVal P As Paragraph, ByVal xx As Single, ByVal yy As Single, ByVal ww As Single)
        QP.DrawHTMLText(xx, yy, ww, P.ToString)
    End Sub

    ''' <summary>
    ''' Pixel variant of the absolute placement. Position and width are converted to points, but the
    ''' text size inside the markup is not.
    ''' </summary>
    Public Sub drawParagraphPx(ByVal P As Paragraph, ByVal xx As Integer, ByVal yy As Integer, ByVal ww As Integer)
        QP.DrawHTMLText(px2pt(xx), px2pt(yy), px2pt(ww), P.ToString)
    End Sub

    ''' <summary>
    ''' Draws plain text rotated 90 degrees in a box. The simple HTML tags are turned into a single
    ''' font choice for the whole text, because the rotated text box does not read markup.
    ''' </summary>
    Public Sub drawParagraphVertical(ByVal P As ParagraphVertical, ByVal xx As Single, ByVal yy As Single, ByVal ww As Single, ByVal hh As Single)
        ' "justified" is drawn centred. Any other value leaves the library's previous alignment in
        ' force.
        Select Case P.getAlignHorizontal.ToString()
            Case "left" : QP.SetTextAlign(0)
            Case "center", "justified" : QP.SetTextAlign(1)
            Case "right" : QP.SetTextAlign(2)
        End Select

        Dim content As String = P.ToString

        ' Line breaks are converted before the style tags are examined, so a <br> inside bold text
        ' still becomes a new line.
        content = content.Replace("<br>", Environment.NewLine)

        ' Tests run in order: bold italic, then bold, then italic, and the first match sets the
        ' font for the whole string. Only the tags of the chosen style are removed; any other tags
        ' stay in the text as written.
        If content.Contains("<b><i>") Then
            content = content.Replace("<b><i>", String.Empty)
            content = content.Replace("</i></b>", String.Empty)
            QP.SelectFont(fontBI)

        ElseIf content.Contains("<b>") Then
            content = content.Replace("<b>", String.Empty)
            content = content.Replace("</b>", String.Empty)
            QP.SelectFont(fontB)

        ElseIf content.Contains("<i>") Then
            content = content.Replace("<i>", String.Empty)
            content = content.Replace("</i>", String.Empty)
            QP.SelectFont(fontI)

        Else
            QP.SelectFont(font)
        End If

        QP.SetTextColor(P.colorFore.R, P.colorFore.G, P.colorFore.B)
        QP.SetTextSize(P.getTextSize.ToSingle)
        ' The box is rotated by 90 degrees about the given position. The colour and size set just
        ' above come from the paragraph.
        QP.DrawRotatedTextBox(xx, yy, ww, hh, 90, content, 0)
    End Sub

    ''' <summary>
    ''' Pixel variant of drawParagraphVertical. Only the box position and size are converted; the
    ''' text size is used as given.
    ''' </summary>
    Public Sub drawParagraphVerticalPx(ByVal P As ParagraphVertical, ByVal xx As Integer, ByVal yy As Integer, ByVal ww As Integer, ByVal hh As Integer)

        Select Case P.getAlignHorizontal.ToString()
            Case "left" : QP.SetTextAlign(0)
            Case "center", "justified" : QP.SetTextAlign(1)
            Case "right" : QP.SetTextAlign(2)
        End Select

        Dim content As String = P.ToString

        content = content.Replace("<br>", Environment.NewLine)

        If content.Contains("<b><i>") Then
            content = content.Replace("<b><i>", String.Empty)
            content = content.Replace("</i></b>", String.Empty)
            QP.SelectFont(fontBI)

        ElseIf content.Contains("<b>") Then
            content = content.Replace("<b>", String.Empty)
            content = content.Replace("</b>", String.Empty)
            QP.SelectFont(fontB)

        ElseIf content.Contains("<i>") Then
            content = content.Replace("<i>", String.Empty)
            content = content.Replace("</i>", String.Empty)
            QP.SelectFont(fontI)

        Else
            QP.SelectFont(font)
        End If

        QP.SetTextColor(P.colorFore.R, P.colorFore.G, P.colorFore.B)
        QP.SetTextSize(P.getTextSize.ToSingle)
        QP.DrawRotatedTextBox(px2pt(xx), px2pt(yy), px2pt(ww), px2pt(hh), 90, content, 0)
    End Sub

    ''' <summary>
    ''' Loads the watermark font from the fonts folder on every call and draws the text with fixed
    ''' size, colour, transparency, angle and position. Nothing here restores the previous font,
    ''' colour or transparency afterwards.
    ''' </summary>
    Public Sub drawWaterMark(ByVal text As String)
        Dim water As Integer = QP.AddTrueTypeFontFromFile("fonts/florsn37.ttf")
        QP.SetTextAlign(0)
        QP.SelectFont(water)
        QP.SetTextColor(0.78125, 0.1640625, 0.1640625)
        QP.SetTextSize(315)
        QP.SetTransparency(75)
        QP.DrawRotatedText(254.5, 774, 63, text)

    End Sub

    ''' <summary>
    ''' Creates a text form field, field type 1, named txt plus the counter. The value is set by
    ''' that name, so the name must be unique, which the counter provides. White border and
    ''' background with a zero border style keep the field visually flat.
    ''' </summary>
    Public Sub drawTextBox(ByVal T As TextBox, ByVal xx As Single, ByVal yy As Single, ByVal ww As Single, ByVal hh As Single)
        Dim objectName As String = "txt" & fieldId.ToString
        Dim formField As Integer = QP.NewFormField(objectName, 1)
        QP.SetFormFieldValueByTitle(objectName, T.ToString)

        QP.SetFormFieldBounds(formField, xx, yy, ww, hh) ' position
        QP.SetFormFieldBorderColor(formField, 1, 1, 1)
        QP.SetFormFieldBorderStyle(formField, 0, 0, 0, 0) ' boder style of widget annotation
        QP.SetFormFieldColor(formField, T.colorFore.R, T.colorFore.G, T.colorFore.B)
        QP.SetFormFieldBackgroundColor(formField, 1, 1, 1)
        QP.SetFormFieldTextSize(formField, T.getTextSize.ToSingle)

        ' "justified" maps to centred alignment, as it does for text. Other values leave the
        ' field's alignment unset.
        Select Case T.getAlignHorizontal.ToString()
            Case "left" : QP.SetFormFieldAlignment(formField, 0)
            Case "center", "justified" : QP.SetFormFieldAlignment(formField, 1)
            Case "right" : QP.SetFormFieldAlignment(formField, 2)
        End Select

        ' Asks viewers to build the field's appearance themselves, as described by the PDF
        ' standard, since no appearance is generated here.
        QP.SetNeedAppearances(1)

        fieldId += 1
    End Sub


    ''' <summary>
    ''' Pixel variant of drawTextBox. Only the bounds are converted; the text size is passed in
    ''' points unchanged.
    ''' </summary>
    Public Sub drawTextBoxPx(ByVal T As TextBox, ByVal xx As Integer, ByVal yy As Integer, ByVal ww As Integer, ByVal hh As Integer)
        Dim objectName As String = "txt" & fieldId.ToString
        Dim formField As Integer = QP.NewFormField(objectName, 1)
        QP.SetFormFieldValueByTitle(objectName, T.ToString)

        QP.SetFormFieldBounds(formField, px2pt(xx), px2pt(yy), px2pt(ww), px2pt(hh)) ' position
        QP.SetFormFieldBorderColor(formField, 1, 1, 1)
        QP.SetFormFieldBorderStyle(formField, 0, 0, 0, 0) ' boder style of widget annotation
        QP.SetFormFieldColor(formField, T.colorFore.R, T.colorFore.G, T.colorFore.B)
        QP.SetFormFieldBackgroundColor(formField, 1, 1, 1)
        QP.SetFormFieldTextSize(formField, T.getTextSize.ToSingle)

        Select Case T.getAlignHorizontal.ToString()
            Case "left" : QP.SetFormFieldAlignment(formField, 0)
            Case "center", "justified" : QP.SetFormFieldAlignment(formField, 1)
            Case "right" : QP.SetFormFieldAlignment(formField, 2)
        End Select

        QP.SetNeedAppearances(1)

        fieldId += 1
    End Sub

    ''' <summary>
    ''' Creates a check box field, field type 3, named chk plus the counter. Its square side is the
    ''' content height. The integer position is used directly as points, unlike drawCheckBoxPx.
    ''' </summary>
    Public Sub drawCheckBox(ByVal C As CheckBox, ByVal xx As Integer, ByVal yy As Integer)
        Dim objectName As String = "chk" & fieldId.ToString
        Dim formField As Integer = QP.NewFormField(objectName, 3)
        QP.SetFormFieldValueByTitle(objectName, C.ToString)
        QP.SetFormFieldBounds(formField, xx, yy, C.getHeight, C.getHeight)
        QP.SetFormFieldCheckStyle(formField, 1, 1)
        QP.SetFormFieldBorderColor(formField, 0, 0, 0)
        QP.SetFormFieldBorderStyle(formField, 0.3, 0, 0, 0)
        QP.SetFormFieldBackgroundColor(formField, 1, 1, 1)
        QP.SetNeedAppearances(1)
        fieldId += 1
    End Sub

    ''' <summary>
    ''' Converts only the position from pixels. The square side stays at the content height in
    ''' points.
    ''' </summary>
    Public Sub drawCheckBoxPx(ByVal C As CheckBox, ByVal xx As Integer, ByVal yy As Integer)
        Dim objectName As String = "chk" & fieldId.ToString
        Dim formField As Integer = QP.NewFormField(objectName, 3)
        QP.SetFormFieldValueByTitle(objectName, C.ToString)
        QP.SetFormFieldBounds(formField, px2pt(xx), px2pt(yy), C.getHeight, C.getHeight)
        QP.SetFormFieldCheckStyle(formField, 1, 1)
        QP.SetFormFieldBorderColor(formField, 0, 0, 0)
        QP.SetFormFieldBorderStyle(formField, 0.3, 0, 0, 0)
        QP.SetFormFieldBackgroundColor(formField, 1, 1, 1)
        QP.SetNeedAppearances(1)
        fieldId += 1
    End Sub

    ''' <summary>
    ''' Creates a choice field, field type 5, with two fixed options whose display text and value
    ''' are the same strings. The value is set after the options are added so it can match one of
    ''' them. The name uses the txt prefix but draws on the shared counter.
    ''' </summary>
    Public Sub drawChoice(ByVal C As Choice, ByVal xx As Single, ByVal yy As Single, ByVal ww As Single, ByVal hh As Single)
        Dim objectName As String = "txt" & fieldId.ToString

        Dim formField As Integer = QP.NewFormField(objectName, 5)
        QP.AddFormFieldChoiceSub(formField, "splňují", "splňují")
        QP.AddFormFieldChoiceSub(formField, "nesplňují", "nesplňují")
        QP.SetFormFieldValueByTitle(objectName, C.ToString)
        QP.SetFormFieldBounds(formField, xx, yy, ww, hh)
        QP.SetFormFieldChoiceType(formField, 2)
        QP.SetFormFieldBorderColor(formField, 1, 1, 1)
        QP.SetFormFieldBorderStyle(formField, 0, 0, 0, 0)
        QP.SetFormFieldColor(formField, C.colorFore.R, C.colorFore.G, C.colorFore.B)
        QP.SetFormFieldBackgroundColor(formField, 1, 1, 1)
        QP.SetFormFieldTextSize(formField, C.getTextSize.ToSingle)

        Select Case C.getAlignHorizontal.ToString()
            Case "left" : QP.SetFormFieldAlignment(formField, 0)
            Case "center", "justified" : QP.SetFormFieldAlignment(formField, 1)
            Case "right" : QP.SetFormFieldAlignment(formField, 2)
        End Select

        QP.SetNeedAppearances(1)
        fieldId += 1
    End Sub

    ''' <summary>
    ''' Draws at the image's natural size. The pixel dimensions read right after loading belong to
    ''' the image just added, and they are converted to points. A 200 by 100 px image becomes about
    ''' 149.9 by 74.9 pt.
    ''' </summary>
    Public Sub drawImage(ByVal filePath As String, ByVal xx As Single, ByVal yy As Single)
        QP.AddImageFromFile(filePath, 0)
        Dim ww As Integer = QP.ImageWidth()
        Dim hh As Integer = QP.ImageHeight()
        QP.DrawImage(xx, yy, px2pt(ww), px2pt(hh))
    End Sub

    ''' <summary>
    ''' Scales the image into the box with FitImage when its natural size reaches the box in either
    ''' direction. Otherwise it is centred at its natural size and never enlarged.
    ''' </summary>
    Public Sub drawImage(ByVal filePath As String, ByVal xx As Single, ByVal yy As Single, ByVal ww As Single, ByVal hh As Single)
        QP.AddImageFromFile(filePath, 0)
        Dim wPt As Single = px2pt(QP.ImageWidth())
        Dim hPt As Single = px2pt(QP.ImageHeight())

        If ((wPt >= ww) Or (hPt >= hh)) Then
            QP.FitImage(xx, yy, ww, hh, 1, 1, 0)
        Else
            ' Centring offsets are half the spare room. For a 200 by 100 pt box and a 120 by 60 px
            ' image (about 89.9 by 45.0 pt), the image moves by about 55.0 and 27.5.
            xx += (ww - wPt) / 2
            yy += (hh - hPt) / 2
            QP.DrawImage(xx, yy, wPt, hPt)
        End If
    End Sub

    ''' <summary>
    ''' Everything is in pixels: the position and the image's own size are both converted to points.
    ''' </summary>
    Public Sub drawImagePx(ByVal filePath As String, ByVal xx As Integer, ByVal yy As Integer)
        QP.AddImageFromFile(filePath, 0)
        Dim wIt As Integer = QP.ImageWidth()
        Dim hIt As Integer = QP.ImageHeight()
        QP.DrawImage(px2pt(xx), px2pt(yy), px2pt(wIt), px2pt(hIt))
    End Sub

    ''' <summary>
    ''' The size comparison is done in pixels, between the image's pixel size and the box, before
    ''' anything is converted.
    ''' </summary>
    Public Sub drawImagePx(ByVal filePath As String, ByVal xx As Integer, ByVal yy As Integer, ByVal ww As Integer, ByVal hh As Integer)
        QP.AddImageFromFile(filePath, 0)
        Dim wIt As Integer = QP.ImageWidth()
        Dim hIt As Integer = QP.ImageHeight()

        If ((wIt >= ww) Or (hIt >= hh)) Then
            QP.FitImage(px2pt(xx), px2pt(yy), px2pt(ww), px2pt(hh), 1, 1, 0)
        Else
            ' xx and yy are Integers, so the half offset is rounded to the nearest whole number,
            ' with halves going to even. A spare width of 51 gives 25.5, which becomes 26; a spare
            ' width of 49 gives 24.5, which becomes 24.
            xx += (ww - wIt) / 2
            yy += (hh - hIt) / 2
            QP.DrawImage(px2pt(xx), px2pt(yy), px2pt(wIt), px2pt(hIt))
        End If

    End Sub
    ''' <summary>
    ''' Stretches the loaded image to exactly the given box, ignoring its own size and aspect ratio.
    ''' </summary>
    Public Sub drawEMFImagePx(ByVal filePath As String, ByVal xx As Integer, ByVal yy As Integer, ByVal ww As Integer, ByVal hh As Integer)
        QP.AddImageFromFile(filePath, 0)
        QP.DrawImage(px2pt(xx), px2pt(yy), px2pt(ww), px2pt(hh))
    End Sub

    ''' <summary>
    ''' hh is the line width, and the coordinates are points.
    ''' </summary>
    Public Sub drawLine(ByVal colorBack As ColorBack, ByVal xx1 As Single, ByVal yy1 As Single, ByVal xx2 As Single, ByVal yy2 As Single, ByVal hh As Single)
        QP.SetLineColor(colorBack.R, colorBack.G, colorBack.B)
        QP.SetLineWidth(hh)
        QP.DrawLine(xx1, yy1, xx2, yy2)
    End Sub

    ''' <summary>
    ''' Converts the end points and the width from pixels.
    ''' </summary>
    Public Sub drawLinePx(ByVal colorBack As ColorBack, ByVal xx1 As Single, ByVal yy1 As Single, ByVal xx2 As Single, ByVal yy2 As Single, ByVal hh As Single)
        QP.SetLineColor(colorBack.R, colorBack.G, colorBack.B)
        QP.SetLineWidth(px2pt(hh))
        QP.DrawLine(px2pt(xx1), px2pt(yy1), px2pt(xx2), px2pt(yy2))
    End Sub

    ''' <summary>
    ''' Draws from xx to xx plus ww at height yy, with hh as the thickness. Converting the two terms
    ''' separately gives the same result as converting their sum.
    ''' </summary>
    Public Sub drawLineHorizontalPx(ByVal colorBack As ColorBack, ByVal xx As Single, ByVal yy As Single, ByVal ww As Single, ByVal hh As Single)
        QP.SetLineColor(colorBack.R, colorBack.G, colorBack.B)
        QP.SetLineWidth(px2pt(hh))
        QP.DrawLine(px2pt(xx), px2pt(yy), px2pt(xx) + px2pt(ww), px2pt(yy))
    End Sub

    ''' <summary>
    ''' Here ww is the thickness and hh is the length downward from yy.
    ''' </summary>
    Public Sub drawLineVerticalPx(ByVal colorBack As ColorBack, ByVal xx As Single, ByVal yy As Single, ByVal ww As Single, ByVal hh As Single)
        QP.SetLineColor(colorBack.R, colorBack.G, colorBack.B)
        QP.SetLineWidth(px2pt(ww))
        QP.DrawLine(px2pt(xx), px2pt(yy), px2pt(xx), px2pt(yy) + px2pt(hh))
    End Sub

    ''' <summary>
    ''' The dash pattern is set and left in place. drawTableGrid sets its own pattern before drawing
    ''' grid lines, but the plain line methods do not, so lines they draw afterwards keep this dash.
    ''' </summary>
    Public Sub drawLineHorizontalDashedPx(ByVal colorBack As ColorBack, ByVal xx As Integer, ByVal yy As Integer, ByVal ww As Integer, ByVal hh As Integer)
        QP.SetLineDash(3, 2)
        QP.SetLineColor(colorBack.R, colorBack.G, colorBack.B)
        QP.SetLineWidth(px2pt(hh))
        QP.DrawLine(px2pt(xx), px2pt(yy), px2pt(xx) + px2pt(ww), px2pt(yy))
    End Sub

    Public Sub drawLineVerticalDashedPx(ByVal colorBack As ColorBack, ByVal xx As Integer, ByVal yy As Integer, ByVal ww As Integer, ByVal hh As Integer)
        QP.SetLineDash(3, 2)
        QP.SetLineColor(colorBack.R, colorBack.G, colorBack.B)
        QP.SetLineWidth(px2pt(ww))
        QP.DrawLine(px2pt(xx), px2pt(yy), px2pt(xx), px2pt(yy) + px2pt(hh))
    End Sub


    ''' <summary>
    ''' Sets the fill colour and then draws the box with option 1, the same call drawTPart uses for
    ''' cell backgrounds.
    ''' </summary>
    Public Sub drawRectangle(ByVal colorBack As ColorBack, ByVal xx As Single, ByVal yy As Single, ByVal ww As Single, ByVal hh As Single)
        QP.SetFillColor(colorBack.R, colorBack.G, colorBack.B)
        QP.DrawBox(xx, yy, ww, hh, 1)
    End Sub

    Public Sub drawRectanglePx(ByVal colorBack As ColorBack, ByVal xx As Single, ByVal yy As Single, ByVal ww As Single, ByVal hh As Single)
        QP.SetFillColor(colorBack.R, colorBack.G, colorBack.B)
        QP.DrawBox(px2pt(xx), px2pt(yy), px2pt(ww), px2pt(hh), 1)
    End Sub

    ''' <summary>
    ''' Position and size are converted from pixels, and the angle is passed through unchanged.
    ''' </summary>
    Public Sub drawRotatedRectanglePx(ByVal colorBack As ColorBack, ByVal xx As Single, ByVal yy As Single, ByVal ww As Single, ByVal hh As Single, ByVal angle As Integer)
        QP.SetFillColor(colorBack.R, colorBack.G, colorBack.B)
        QP.DrawRotatedBox(px2pt(xx), px2pt(yy), px2pt(ww), px2pt(hh), angle, 1)
    End Sub


#Region "Blocks"

    ''' <summary>
    ''' Measures all paragraphs of the block against the current frame, then its heading and table.
    ''' Call it after addPage has set the margins that will be used to draw the block.
    ''' </summary>
    Public Sub calculateHeights(ByVal Block As Block)
        For Each P As Paragraph In Block.Paragraphs
            calculateParagraphHeight(P)
        Next
        calculateTableHeight(Block.Heading)
        calculateTableHeight(Block.Table)
    End Sub
#End Region


#Region "Tables"
    ''' <summary>
    ''' Sets heightAll to the total of header, bodies and footer. heightMin is the header plus the
    ''' first rowsMin body rows, counted across bodies in order. With rowsMin 2 and bodies holding
    ''' rows of 10 and 12, then 15, heightMin is the header plus 22. A Nothing table is skipped.
    ''' </summary>
    Private Sub calculateTableHeight(ByVal Table As Table)
        Dim rowNumber As Integer
        If Table IsNot Nothing Then
            Table.heightAll = 0
            Table.heightMin = 0

            If Table.THeader IsNot Nothing Then
                calculateRowHeights(Table.THeader, Table.marginLeft)
                Table.heightAll += Table.THeader.height
                Table.heightMin += Table.THeader.height
            End If
            ' The row counter is not reset per body, so rowsMin counts rows across all bodies, not
            ' within each body.
            rowNumber = 0
            For Each TBody As TBody In Table.TBodies
                calculateRowHeights(TBody, Table.marginLeft)
                Table.heightAll += TBody.height
                For Each TRow As TRow In TBody.TRows
                    If rowNumber < Table.rowsMin Then
                        Table.heightMin += TRow.height
                    End If
                    rowNumber += 1
                Next
            Next
            If Table.TFooter IsNot Nothing Then
                calculateRowHeights(Table.TFooter, Table.marginLeft)
                Table.heightAll += Table.TFooter.height
            End If

        End If
    End Sub

    ''' <summary>
    ''' Draws header, bodies and footer in that order, measuring each part just before it is drawn.
    ''' drawTPart can call this again after a page break. Parts already drawn are then skipped,
    ''' except the header, which is drawn again at the top of each continuation page.
    ''' </summary>
    Public Sub drawTable(ByVal Table As Table)
        calculateRowHeights(Table.THeader, Table.marginLeft)
        drawTPart(Table.THeader, Table)
        For Each TBody As TBody In Table.TBodies
            calculateRowHeights(TBody, Table.marginLeft)
            drawTPart(TBody, Table)
        Next
        calculateRowHeights(Table.TFooter, Table.marginLeft)
        drawTPart(Table.TFooter, Table)
    End Sub

    ''' <summary>
    ''' Measures only parts that are not Nothing, have no height yet and are not drawn, so repeated
    ''' calls never add a part's height twice. After rows are removed on a page break, the stored
    ''' height is kept and not recomputed.
    ''' </summary>
    Private Sub calculateRowHeights(ByVal TPart As TPart, ByVal marginLeft As Single)
        Dim xx, ww, hh As Single, rowIndex As Integer
        If TPart IsNot Nothing Then
            If Not (TPart.height > 0) AndAlso (Not TPart.isDrawn) Then
                rowIndex = 0
                For Each TRow As TRow In TPart.TRows
                    For Each TCell As TCell In TRow.TCells
                        If TCell.content.getHeight = 0 Then
                            ' xLeft plus the margin cancels when ww is taken. The cell width is
                            ' the distance between the column offsets at colIndex and at colIndex
                            ' plus the merged column count.
                            xx = __xLeft + marginLeft + TPart.getX(TCell.colIndex)
                            ww = __xLeft + marginLeft + TPart.getX(TCell.colIndex + TCell.mergeColumns.value) - xx
                            ' Content is measured once, at the cell width minus the horizontal
                            ' padding. This is the same width drawParagraphToTable later draws at.
                            TCell.content.setHeight(QP.GetHTMLTextHeight(ww - TCell.textPadding.left - TCell.textPadding.right, TCell.content.ToString))
                        End If

                        ' Only cells spanning one row set the row height. For a STANDARD row with
                        ' content 10 and padding 2 above and 2 below, the height is 17. For any
                        ' other flag, hh keeps its value from the previous cell.
                        If TCell.mergeRows.value = 1 Then
                            Select Case TPart.TRows(rowIndex).flag
                                Case "STANDARD" : hh = TCell.content.getHeight + TCell.textPadding.top + TCell.textPadding.bottom + 3
                                Case "NARROW" : hh = TCell.content.getHeight + 1.5
                                Case "NARROWER" : hh = TCell.content.getHeight
                            End Select
                            TRow.setHeight(hh)

                        End If

                    Next
                    TPart.height += TRow.height
                    rowIndex += 1
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws one part row by row from the cursor. y0 remembers where the part began, because
    ''' drawTableGrid draws all lines afterwards relative to it.
    ''' </summary>
    Private Sub drawTPart(ByVal TPart As TPart, ByVal Table As Table)
        Dim xx, ww, hh, y0, y1 As Single
        Dim rowIndex As Integer

        If TPart IsNot Nothing Then
            ' Skips a part already drawn unless it is a header, so headers are drawn again when
            ' the table restarts on a new page.
            If Not (TPart.isDrawn And (Not (TypeOf (TPart) Is THeader))) Then
                y0 = __yCurrent

                rowIndex = 0
                For Each TRow As TRow In TPart.TRows
                    ' A row breaks to a new page when the cursor is more than 40 above yBottom's
                    ' limit; with yBottom 800 that means beyond 760. Rows flagged cannotBeSplitted
                    ' are drawn even past that point.
                    If (__yCurrent > __yBottom - 40) And (Not TRow.cannotBeSplitted) Then
                        ' When the first row of the part does not fit, the whole part moves to a
                        ' new page with nothing drawn here.
                        If rowIndex = 0 Then
                            QP.NewPage()
                            __page += 1
                            __yCurrent = __yTopContent
                        End If
                        ' When earlier rows were drawn, their grid is closed up to the last drawn
                        ' row. A right-aligned note is placed 2 below, then a left-aligned note
                        ' opens the next page.
                        If rowIndex > 0 Then drawTableGrid(TPart, Table.marginLeft, y0, rowIndex - 1)
                        If rowIndex > 0 Then
                            __yCurrent += 2
                            If __language = "en" Then
                                drawParagraph(New Paragraph("(continuation)", New TextSize(8), New AlignHorizontal("right")), 0)
                            Else
                                drawParagraph(New Paragraph("(pokračování)", New TextSize(8), New AlignHorizontal("right")), 0)
                            End If
                            QP.NewPage()
                            __page += 1
                            __yCurrent = __yTopContent
                            If __language = "en" Then
                                drawParagraph(New Paragraph("(continuation)", New TextSize(8), New AlignHorizontal("left")), 0)
                            Else
                                drawParagraph(New Paragraph("(pokračování)", New TextSize(8), New AlignHorizontal("left")), 0)
                            End If

                            __yCurrent += 3
                            ' Passes the number of rows already drawn, before drawTable runs again
                            ' for what remains.
                            TPart.removeTRows(rowIndex)

                        End If
                        ' drawTable starts again from the header on the new page. This call then
                        ' ends, so isDrawn and the bottom margin for this part are left to the
                        ' inner call.
                        drawTable(Table)

                        Exit Sub
                    End If
                    With TRow
                        For Each TCell As TCell In TRow.TCells

                            xx = __xLeft + Table.marginLeft + TPart.getX(TCell.colIndex)
                            ww = __xLeft + Table.marginLeft + TPart.getX(TCell.colIndex + TCell.mergeColumns.value) - xx
                            y1 = __yCurrent
                            ' The cell rectangle spans all rows it merges, so its background fill
                            ' covers the merged height.
                            hh = TPart.getH(rowIndex, TCell.mergeRows.value)
                            QP.SetFillColor(TCell.colorBack.R, TCell.colorBack.G, TCell.colorBack.B)
                            QP.DrawBox(xx, y1, ww, hh, 1)

                            ' Matches the exact runtime type, so a subclass does not fall into its
                            ' base type's branch. Content of any other type gets only its
                            ' background.
                            Select Case TCell.content.GetType
                                Case GetType(Paragraph) : drawParagraphToTable(TCell, xx, y1, ww, hh)
                                Case GetType(ParagraphVertical) : drawParagraphVericalToTable(TCell, xx, y1, ww, hh)
                                Case GetType(CheckBox) : drawCheckBoxToTable(TCell, xx, y1, ww, hh)
                                Case GetType(TextBox) : drawTextBoxToTable(TCell, xx, y1, ww, hh)
                                Case GetType(TextBoxMultiline) : drawTextBoxMultilineToTable(TCell, xx, y1, ww, hh)
                                Case GetType(TextBoxVertical) : drawTextBoxVerticalToTable(TCell, xx, y1, ww, hh)
                            End Select
                        Next
                        __yCurrent += TRow.height
                    End With
                    rowIndex += 1
                Next
                ' The grid is drawn after all cells, so lines lie on top of the background fills.
                drawTableGrid(TPart, Table.marginLeft, y0)
                TPart.isDrawn = True

                __yCurrent += TPart.marginBottom
            End If
        End If
    End Sub

    ''' <summary>
    ''' Centres a square of the content height horizontally in the cell, with its top taken from
    ''' calculateTop.
    ''' </summary>
    Private Sub drawCheckBoxToTable(ByVal TD As TCell, ByVal xx As Single, ByVal yy As Single, ByVal ww As Single, ByVal hh As Single)
        Dim checkBox As CheckBox = CType(TD.content, CheckBox)

        xx = xx + ww / 2 - TD.content.getHeight / 2
        yy = calculateTop(TD, hh)
        ww = ww - TD.textPadding.left - TD.textPadding.right

        If Not checkBox.isReadOnly Then
            Dim objectName As String = "chk" & fieldId.ToString
            ' Editable box: a check box field like drawCheckBox but with check style 0, 1, sized
            ' to the content height.
            Dim formField As Integer = QP.NewFormField(objectName, 3)
            QP.SetFormFieldValueByTitle(objectName, TD.content.ToString)
            QP.SetFormFieldBounds(formField, xx, yy, TD.content.getHeight, TD.content.getHeight)
            QP.SetFormFieldCheckStyle(formField, 0, 1)
            QP.SetFormFieldBorderColor(formField, 0, 0, 0)
            QP.SetFormFieldBorderStyle(formField, 0.3, 0, 0, 0)
            QP.SetFormFieldBackgroundColor(formField, 1, 1, 1)
            QP.SetNeedAppearances(1)
            fieldId += 1

        Else
            ' Read-only box: a fixed 13 unit square drawn from four lines.
            Dim A As Single = 13

            ' Horizontal edges extend 0.4, half the 0.8 line width, past each side so the corners
            ' close.
            drawLine(New ColorBack("#000000"), xx - 0.4, yy, xx + A + 0.4, yy, 0.8)
            drawLine(New ColorBack("#000000"), xx, yy, xx, yy + A, 0.8)
            drawLine(New ColorBack("#000000"), xx + A, yy + A, xx + A, yy, 0.8)
            drawLine(New ColorBack("#000000"), xx + A + 0.4, yy + A, xx - 0.4, yy + A, 0.8)
            ' A value of "YES" in any case adds an X inset 2 from each corner; any other value
            ' leaves the square empty.
            If checkBox.ToString.ToUpper = "YES" Then
                Dim S As Single = 2
                drawLine(New ColorBack("#000000"), xx + S, yy + S, xx + A - S, yy + A - S, 0.8)
                drawLine(New ColorBack("#000000"), xx + S, yy + A - S, xx + A - S, yy + S, 0.8)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Draws the HTML content inside the cell padding at the top calculateTop gives. The width
    ''' matches the one calculateRowHeights measured, so the wrapping matches the computed row
    ''' height.
    ''' </summary>
    Private Sub drawParagraphToTable(ByVal TD As TCell, ByVal xx As Single, ByVal yy As Single, ByVal ww As Single, ByVal hh As Single)
        Dim paragraph As Paragraph = CType(TD.content, Paragraph)

        xx = xx + TD.textPadding.left
        yy = calculateTop(TD, hh)
        ww = ww - TD.textPadding.left - TD.textPadding.right
        hh = hh - TD.textPadding.top - TD.textPadding.bottom

        QP.DrawHTMLText(xx, yy, ww, TD.content.ToString)

    End Sub

    ''' <summary>
    ''' Anchors at the bottom of the cell and rotates 90 degrees. The box is therefore given the
    ''' cell height as its width and the cell width as its height. Font selection follows the same
    ''' tag rules as drawParagraphVertical.
    ''' </summary>
    Private Sub drawParagraphVericalToTable(ByVal TD As TCell, ByVal xx As Single, ByVal yy As Single, ByVal ww As Single, ByVal hh As Single)
        Dim paragraph As ParagraphVertical = CType(TD.content, ParagraphVertical)

        xx = xx + TD.textPadding.left
        yy = yy + hh
        ww = ww - TD.textPadding.left - TD.textPadding.right

        Select Case TD.content.getAlignHorizontal.ToString()
            Case "left" : QP.SetTextAlign(0)
            Case "center", "justified" : QP.SetTextAlign(1)
            Case "right" : QP.SetTextAlign(2)
        End Select

        Dim content As String = TD.content.ToString

        content = content.Replace("<br>", Environment.NewLine)

        If content.Contains("<b><i>") Then
            content = content.Replace("<b><i>", String.Empty)
            content = content.Replace("</i></b>", String.Empty)
            QP.SelectFont(fontBI)

        ElseIf content.Contains("<b>") Then
            content = content.Replace("<b>", String.Empty)
            content = content.Replace("</b>", String.Empty)
            QP.SelectFont(fontB)

        ElseIf content.Contains("<i>") Then
            content = content.Replace("<i>", String.Empty)
            content = content.Replace("</i>", String.Empty)
            QP.SelectFont(fontI)

        Else
            QP.SelectFont(font)
        End If

        QP.SetTextColor(paragraph.colorFore.R, paragraph.colorFore.G, paragraph.colorFore.B)

        QP.SetTextSize(TD.content.getTextSize.ToSingle)
        QP.DrawRotatedTextBox(xx, yy, hh, ww, 90, content, 0)
    End Sub


    ''' <summary>
    ''' Places a text field inside the cell padding with the content's own height, not the cell's.
    ''' Its background uses the cell colour so it blends with the fill drawn by drawTPart.
    ''' </summary>
    Private Sub drawTextBoxToTable(ByVal TD As TCell, ByVal xx As Single, ByVal yy As Single, ByVal ww As Single, ByVal hh As Single)
        Dim textBox As TextBox = CType(TD.content, TextBox)
        xx = xx + TD.textPadding.left
        yy = calculateTop(TD, hh)
        ww = ww - TD.textPadding.left - TD.textPadding.right
        hh = TD.content.getHeight

        Dim objectName As String = "txt" & fieldId.ToString
        Dim formField As Integer = QP.NewFormField(objectName, 1)
        QP.SetFormFieldValueByTitle(objectName, TD.content.ToString)
        QP.SetFormFieldBounds(formField, xx, yy, ww, hh)
        QP.SetFormFieldBorderStyle(formField, 0, 0, 0, 0)
        QP.SetFormFieldBackgroundColor(formField, TD.colorBack.R, TD.colorBack.G, TD.colorBack.B)
        QP.SetFormFieldColor(formField, textBox.colorFore.R, textBox.colorFore.G, textBox.colorFore.B)
        QP.SetFormFieldTextSize(formField, TD.content.getTextSize.ToSingle)
        QP.SetFormFieldTextFlags(formField, 1, 0, 0, 1, 1)
        Select Case TD.content.getAlignHorizontal.ToString()
            Case "left" : QP.SetFormFieldAlignment(formField, 0)
            Case "center", "justified" : QP.SetFormFieldAlignment(formField, 1)
            Case "right" : QP.SetFormFieldAlignment(formField, 2)
        End Select
        QP.SetNeedAppearances(1)
        fieldId += 1

    End Sub

    ''' <summary>
    ''' Same as drawTextBoxToTable, except that "justified" is aligned left here rather than
    ''' centred.
    ''' </summary>
    Private Sub drawTextBoxMultilineToTable(ByVal TD As TCell, ByVal xx As Single, ByVal yy As Single, ByVal ww As Single, ByVal hh As Single)
        Dim textBox As TextBoxMultiline = CType(TD.content, TextBoxMultiline)
        xx = xx + TD.textPadding.left
        yy = calculateTop(TD, hh)
        ww = ww - TD.textPadding.left - TD.textPadding.right
        hh = TD.content.getHeight

        Dim objectName As String = "txt" & fieldId.ToString
        Dim formField As Integer = QP.NewFormField(objectName, 1)
        QP.SetFormFieldValueByTitle(objectName, TD.content.ToString)
        QP.SetFormFieldBounds(formField, xx, yy, ww, hh)
        QP.SetFormFieldBorderStyle(formField, 0, 0, 0, 0)
        QP.SetFormFieldBackgroundColor(formField, TD.colorBack.R, TD.colorBack.G, TD.colorBack.B)
        QP.SetFormFieldColor(formField, textBox.colorFore.R, textBox.colorFore.G, textBox.colorFore.B)
        QP.SetFormFieldTextSize(formField, TD.content.getTextSize.ToSingle)
        QP.SetFormFieldTextFlags(formField, 1, 0, 0, 1, 1)
        QP.GetFormFieldBound(formField, 3)
        Select Case TD.content.getAlignHorizontal.ToString()
            Case "left" : QP.SetFormFieldAlignment(formField, 0)
            Case "justified" : QP.SetFormFieldAlignment(formField, 0)
            Case "center" : QP.SetFormFieldAlignment(formField, 1)
            Case "right" : QP.SetFormFieldAlignment(formField, 2)
        End Select
        QP.SetNeedAppearances(1)
        fieldId += 1

    End Sub

    ''' <summary>
    ''' A rotated text field for a vertical cell. It is centred horizontally with the content height
    ''' as its width, and its height is the cell height less the left and right padding, because the
    ''' padding axes swap under the 90 degree rotation.
    ''' </summary>
    Private Sub drawTextBoxVerticalToTable(ByVal TD As TCell, ByVal xx As Single, ByVal yy As Single, ByVal ww As Single, ByVal hh As Single)
        Dim textBox As TextBoxVertical = CType(TD.content, TextBoxVertical)

        xx = xx + ww / 2 - TD.content.getHeight / 2
        yy = yy + TD.textPadding.right
        ww = TD.content.getHeight
        hh = hh - TD.textPadding.left - TD.textPadding.right

        Dim objectName As String = "txt" & fieldId.ToString
        Dim formField As Integer = QP.NewFormField(objectName, 1)
        QP.SetFormFieldValueByTitle(objectName, TD.content.ToString)
        QP.SetFormFieldBounds(formField, xx, yy, ww, hh)
        QP.SetFormFieldBorderColor(formField, 0.8, 0.8, 0.8)
        QP.SetFormFieldBorderStyle(formField, 0.3, 0, 0, 0)
        QP.SetFormFieldBackgroundColor(formField, TD.colorBack.R, TD.colorBack.G, TD.colorBack.B)
        QP.SetFormFieldTextSize(formField, TD.content.getTextSize.ToSingle)
        QP.SetFormFieldTextFlags(formField, 1, 0, 0, 1, 1)
        Select Case TD.content.getAlignHorizontal.ToString()
            Case "left" : QP.SetFormFieldAlignment(formField, 0)
            Case "center", "justified" : QP.SetFormFieldAlignment(formField, 1)
            Case "right" : QP.SetFormFieldAlignment(formField, 2)
        End Select
        QP.SetFormFieldRotation(formField, 90)
        QP.SetNeedAppearances(1)
        fieldId += 1
    End Sub

    ''' <summary>
    ''' Uses the cursor rather than a passed y, which matches because drawTPart passes the cursor as
    ''' the cell top. For "middle" with hh 20 and content 10, the result is the cursor plus 5. Any
    ''' other value leaves the result unset, which converts to 0.
    ''' </summary>
    Private Function calculateTop(ByVal TD As TCell, ByVal hh As Single)
        Select Case TD.alignVertical.ToString()
            Case "top" : calculateTop = __yCurrent + TD.textPadding.top + 1
            Case "middle" : calculateTop = __yCurrent + (hh - TD.content.getHeight) / 2
            Case "bottom" : calculateTop = __yCurrent + hh - TD.content.getHeight - 1
        End Select
    End Function

    ''' <summary>
    ''' Draws the lines for the part's grids from yStart. maxRowIndex limits how many rows are
    ''' covered; the default 999999 covers all rows, while a page break passes the last drawn row. A
    ''' part with no rows draws nothing.
    ''' </summary>
    Private Sub drawTableGrid(ByVal TPart As TPart, ByVal marginLeft As Single, ByVal yStart As Single, Optional ByVal maxRowIndex As Integer = 999999)

        If TPart.TRows.Count <> 0 Then
            Dim rowHeight As Single = TPart.TRows(0).height

            Dim xx1, xx2, xx3, yy1, yy2 As Single
            Dim index As Integer
            Dim lineHorizontalIndices As New List(Of Integer)
            Dim lineVerticalIndices As New List(Of Integer)

            Dim TRows As List(Of TRow) = TPart.TRows
            Dim TColumns As List(Of TColumn) = TPart.TColumns

            ' Collects the rows and columns that have their own explicit line. The inner grid then
            ' skips those positions, so they keep their own style.
            For Each TGrid As TGrid In TPart.TGrids
                Select Case TGrid.type

                    Case "TYPE_HORIZONTAL" : If TGrid.index <> -1 Then lineHorizontalIndices.Add(TGrid.index)
                    Case "TYPE_VERTICAL" : If TGrid.index <> -1 Then lineVerticalIndices.Add(TGrid.index)
                End Select
            Next

            index = 0
            For Each TGrid As TGrid In TPart.TGrids
                ' Grids with zero width draw nothing. Each drawing grid sets its own colour, width
                ' and dash pattern, and the line helpers below draw with those settings.
                If TGrid.width <> 0 Then
                    QP.SetLineColor(TGrid.color.R, TGrid.color.G, TGrid.color.B)
                    QP.SetLineWidth(TGrid.width)
                    If TGrid.isDashed Then
                        QP.SetLineDash(2, 2)
                    Else
                        QP.SetLineDash(2, 0)
                    End If
                    Select Case TGrid.type

                        ' Draws the top edge of each cell except in the first row, and the left
                        ' edge except in the first column, following merged spans. Positions with
                        ' an explicit line are left out.
                        Case "TYPE_INNER"
                            index = 0
                            For Each TRow As TRow In TRows
                                If index > maxRowIndex Then Exit For
                                For Each TCell As TCell In TRow.TCells
                                    xx1 = __xLeft + marginLeft + TPart.getX(TCell.colIndex)
                                    xx3 = __xLeft + marginLeft + TPart.getX(TCell.colIndex + TCell.mergeColumns.value)
                                    yy1 = yStart + TPart.getY(index)
                                    yy2 = yStart + TPart.getY(index + TCell.mergeRows.value)
                                    If (index <> 0) And (Not lineHorizontalIndices.Contains(index)) Then
                                        drawLineHorizontal(xx1, xx3, yy1)
                                    End If
                                    If (TCell.colIndex <> 0) And (Not lineVerticalIndices.Contains(TCell.colIndex)) Then drawLineVertical(xx1, yy1, yy2)
                                Next
                                index += 1
                            Next


                        Case "TYPE_HORIZONTAL"
                            ' Index -1 draws the top edge of every cell, then one closing line
                            ' across the full width at the row offset for maxRowIndex.
                            If TGrid.index = -1 Then
                                index = 0
                                For Each TRow As TRow In TRows
                                    If index > maxRowIndex Then Exit For
                                    For Each TCell As TCell In TRow.TCells
                                        xx1 = __xLeft + marginLeft + TPart.getX(TCell.colIndex)
                                        xx3 = __xLeft + marginLeft + TPart.getX(TCell.colIndex + TCell.mergeColumns.value)
                                        yy1 = yStart + TPart.getY(index)

                                        drawLineHorizontal(xx1, xx3, yy1)
                                    Next
                                    index += 1
                                Next
                                drawLineHorizontal(__xLeft + marginLeft + TPart.getX(0), __xLeft + marginLeft + TPart.getX(999999), yStart + TPart.getY(maxRowIndex))
                                Continue For
                            End If
                            ' Index 0 draws the top border column by column. skipIndices holds
                            ' 1-based column numbers to leave open.
                            If TGrid.index = 0 Then
                                index = 0
                                For Each TColumn As TColumn In TColumns
                                    xx1 = __xLeft + marginLeft + TPart.getX(index)
                                    xx2 = __xLeft + marginLeft + TPart.getX(index + 1)
                                    yy1 = yStart + TPart.getY(0)
                                    If Not TGrid.skipIndices.Contains(index + 1) Then
                                        drawLineHorizontal(xx1, xx2, yy1)
                                    End If
                                    index += 1
                                Next
                                Continue For
                            End If
                            ' An index at or past the row count draws the bottom border column by
                            ' column at the maxRowIndex offset, with skipIndices again 1-based.
                            If TGrid.index >= TRows.Count Then
                                index = 0
                                For Each TColumn As TColumn In TColumns
                                    xx1 = __xLeft + marginLeft + TPart.getX(index)
                                    xx2 = __xLeft + marginLeft + TPart.getX(index + 1)
                                    yy1 = yStart + TPart.getY(maxRowIndex)
                                    If Not TGrid.skipIndices.Contains(index + 1) Then
                                        drawLineHorizontal(xx1, xx2, yy1)
                                    End If
                                    index += 1
                                Next
                                Continue For
                            End If
                            ' Any other index draws the top edge of every cell in that row.
                            ' skipIndices names 1-based columns.
                            index = 0
                            For Each TRow As TRow In TRows
                                If index > maxRowIndex Then Exit For
                                For Each TCell As TCell In TRow.TCells
                                    If (index = TGrid.index) Then
                                        xx1 = __xLeft + marginLeft + TPart.getX(TCell.colIndex)
                                        xx3 = __xLeft + marginLeft + TPart.getX(TCell.colIndex + TCell.mergeColumns.value)
                                        yy1 = yStart + TPart.getY(index)
                                        If Not TGrid.skipIndices.Contains(TCell.colIndex + 1) Then
                                            drawLineHorizontal(xx1, xx3, yy1)
                                        End If
                                    End If
                                Next
                                index += 1
                            Next

                        Case "TYPE_VERTICAL"

                            ' Index -1 draws the left edge of every cell, then one right border
                            ' down the whole part.
                            If TGrid.index = -1 Then
                                index = 0
                                For Each TRow As TRow In TRows
                                    If index > maxRowIndex Then Exit For
                                    For Each TCell As TCell In TRow.TCells
                                        xx1 = __xLeft + marginLeft + TPart.getX(TCell.colIndex)
                                        yy1 = yStart + TPart.getY(index)
                                        yy2 = yStart + TPart.getY(index + TCell.mergeRows.value)
                                        drawLineVertical(xx1, yy1, yy2)
                                    Next
                                    index += 1
                                Next
                                drawLineVertical(__xLeft + marginLeft + TPart.getX(999999), yStart + TPart.getY(0), yStart + TPart.getY(maxRowIndex))
                                Continue For
                            End If
                            ' Index 0 draws the left border row by row. skipIndices holds 1-based
                            ' row numbers here.
                            If TGrid.index = 0 Then
                                index = 0
                                For Each TRow As TRow In TRows
                                    If index > maxRowIndex Then Exit For
                                    xx1 = __xLeft + marginLeft + TPart.getX(0)
                                    yy1 = yStart + TPart.getY(index)
                                    yy2 = yStart + TPart.getY(index + 1)
                                    If Not TGrid.skipIndices.Contains(index + 1) Then
                                        drawLineVertical(xx1, yy1, yy2)
                                    End If
                                    index += 1
                                Next
                                Continue For
                            End If
                            ' An index at or past the column count draws the right border row by
                            ' row, skipping 1-based rows.
                            If TGrid.index >= TColumns.Count Then
                                index = 0
                                For Each TRow As TRow In TRows
                                    If index > maxRowIndex Then Exit For
                                    xx1 = __xLeft + marginLeft + TPart.getX(999999)
                                    yy1 = yStart + TPart.getY(index)
                                    yy2 = yStart + TPart.getY(index + 1)
                                    If Not TGrid.skipIndices.Contains(index + 1) Then
                                        drawLineVertical(xx1, yy1, yy2)
                                    End If
                                    index += 1
                                Next
                                Continue For
                            End If
                            ' Any other index draws the left edge of the cells in that column. The
                            ' skip test uses the 1-based row number.
                            index = 0
                            For Each TRow As TRow In TRows
                                If index > maxRowIndex Then Exit For
                                For Each TCell As TCell In TRow.TCells
                                    If TCell.colIndex = TGrid.index Then
                                        xx1 = __xLeft + marginLeft + TPart.getX(TCell.colIndex)
                                        yy1 = yStart + TPart.getY(index)
                                        yy2 = yStart + TPart.getY(index + TCell.mergeRows.value)
                                        If Not TGrid.skipIndices.Contains(index + 1) Then
                                            drawLineVertical(xx1, yy1, yy2)
                                        End If
                                    End If
                                Next
                                index += 1
                            Next

                        ' Outlines the whole part from the first column offset to the far edge,
                        ' and from the top to the bottom of row maxRowIndex.
                        Case "TYPE_OUTER"
                            xx1 = __xLeft + marginLeft + TPart.getX(0)
                            xx3 = __xLeft + marginLeft + TPart.getX(999999)
                            yy1 = yStart + TPart.getY(0)
                            yy2 = yStart + TPart.getY(maxRowIndex + 1)

                            drawLineHorizontal(xx1, xx3, yy1)
                            drawLineHorizontal(xx1, xx3, yy2)
                            drawLineVertical(xx1, yy1, yy2)
                            drawLineVertical(xx3, yy1, yy2)

                    End Select
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Draws with whatever colour, width and dash the calling grid loop set.
    ''' </summary>
    Private Sub drawLineHorizontal(ByVal x1 As Single, ByVal x2 As Single, ByVal yy As Single)
        QP.DrawLine(x1, yy, x2, yy)
    End Sub

    Private Sub drawLineVertical(ByVal xx As Single, ByVal y1 As Single, ByVal y2 As Single)
        QP.DrawLine(xx, y1, xx, y2)
    End Sub

#End Region


#Region "Pies"

    ''' <summary>
    ''' Renders the chart to a PNG at filePath, draws it into the box and deletes the file, so the
    ''' path only needs to be writable for a moment. The bitmap is ww by hh pixels for a box of ww
    ''' by hh points.
    ''' </summary>
    Public Sub drawPie(ByVal filePath As String, ByVal pieItems As List(Of Dataa.PieItem), ByVal xx As Single, ByVal yy As Single, ByVal ww As Single, ByVal hh As Single)
        Using pieBitmap As System.Drawing.Bitmap = createPie(pieItems, ww, hh)
            pieBitmap.Save(filePath, System.Drawing.Imaging.ImageFormat.Png)
        End Using

        ' If the PNG was not written, nothing is drawn.
        If New FileInfo(filePath).Exists Then
            QP.AddImageFromFile(filePath, 0)
            QP.DrawImage(xx, yy, ww, hh)
            File.Delete(filePath)
        End If

    End Sub

    ''' <summary>
    ''' The bitmap is sized from the converted point dimensions, so it has fewer pixels than the
    ''' requested pixel size while being drawn over the same converted box.
    ''' </summary>
    Public Sub drawPiePx(ByVal filePath As String, ByVal pieItems As List(Of Dataa.PieItem), ByVal xx As Integer, ByVal yy As Integer, ByVal ww As Integer, ByVal hh As Integer)
        Using pieBitmap As System.Drawing.Bitmap = createPie(pieItems, px2pt(ww), px2pt(hh))
            pieBitmap.Save(filePath, System.Drawing.Imaging.ImageFormat.Png)
        End Using

        If New FileInfo(filePath).Exists Then
            QP.AddImageFromFile(filePath, 0)
            QP.DrawImage(px2pt(xx), px2pt(yy), px2pt(ww), px2pt(hh))
            File.Delete(filePath)
        End If

    End Sub

    ''' <summary>
    ''' Writes a metafile through createPieWMF instead of a PNG, then draws and deletes it the same
    ''' way.
    ''' </summary>
    Public Sub drawPiePx(ByVal filePath As String, ByVal pieItems As List(Of Dataa.PieItemV2), ByVal xx As Integer, ByVal yy As Integer, ByVal ww As Integer, ByVal hh As Integer)
        createPieWMF(filePath, pieItems, px2pt(ww), px2pt(hh))
        If New FileInfo(filePath).Exists Then
            QP.AddImageFromFile(filePath, 0)
            QP.DrawImage(px2pt(xx), px2pt(yy), px2pt(ww), px2pt(hh))
            File.Delete(filePath)
        End If
    End Sub

    ''' <summary>
    ''' Fills white, then draws slices clockwise from 270 degrees, the top in GDI+ angles. Each
    ''' slice is value divided by the total, times 360: values 1 and 3 give 90 degrees from 270 and
    ''' then 270 degrees from 360. The Single size is rounded into the Integer rectangle, which is
    ''' inset 2 from the top and left.
    ''' </summary>
    Private Function createPie(ByVal pieItems As List(Of Dataa.PieItem), ByVal ww As Single, ByVal hh As Single) As System.Drawing.Bitmap
        Dim ww2 As Double = CInt(ww) / 2
        Dim rect As New System.Drawing.Rectangle(2, 2, ww - 2, hh - 2)

        Dim bitmap As New System.Drawing.Bitmap(CInt(ww + 1), CInt(hh + 1))
        Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bitmap)
        g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias


        g.FillRectangle(New System.Drawing.SolidBrush(System.Drawing.Color.White), 0, 0, ww, hh)

        Dim sum As Single = 0
        For Each pieItem As Dataa.PieItem In pieItems
            sum += pieItem.value
        Next

        Dim i As Integer = 0
        Dim Angle0 As Double = 270
        For Each pieItem As Dataa.PieItem In pieItems

            Dim Angle As Double = pieItem.value / sum * 360
            ' Each slice colour is parsed from the item's colour text as an HTML colour.
            g.FillPie(New System.Drawing.SolidBrush(System.Drawing.ColorTranslator.FromHtml(pieItem.colorBack.ToString)), rect, Convert.ToSingle(Angle0), Convert.ToSingle(Angle))

            Angle0 += Angle
            i += 1
        Next

        g.Flush()
        g.Dispose()

        ' The caller owns the bitmap; the drawing methods dispose it with Using after saving.
        Return bitmap
    End Function


    ''' <summary>
    ''' Draws the same chart as the PieItem overload for PieItemV2 lists. The V2 drawPiePx writes a
    ''' metafile instead of calling this.
    ''' </summary>
    Private Function createPie(ByVal pieItems As List(Of Dataa.PieItemV2), ByVal ww As Single, ByVal hh As Single) As System.Drawing.Bitmap   'Nelze pouzit, je pouzito  createPieWMF !
        Dim ww2 As Double = CInt(ww) / 2
        Dim rect As New System.Drawing.Rectangle(2, 2, ww - 2, hh - 2)

        Dim bitmap As New System.Drawing.Bitmap(CInt(ww + 1), CInt(hh + 1))
        Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bitmap)
        g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias


        g.FillRectangle(New System.Drawing.SolidBrush(System.Drawing.Color.White), 0, 0, ww, hh)

        Dim sum As Single = 0
        For Each pieItem As Dataa.PieItemV2 In pieItems
            sum += pieItem.value
        Next

        Dim i As Integer = 0
        Dim Angle0 As Double = 270
        For Each pieItem As Dataa.PieItemV2 In pieItems

            Dim Angle As Double = pieItem.value / sum * 360
            g.FillPie(New System.Drawing.SolidBrush(System.Drawing.ColorTranslator.FromHtml(pieItem.colorBack.ToString)), rect, Convert.ToSingle(Angle0), Convert.ToSingle(Angle))

            Angle0 += Angle
            i += 1
        Next

        g.Flush()
        g.Dispose()

        Return bitmap
    End Function

    ''' <summary>
    ''' Creates a metafile file at filePath. The reference device context is borrowed from a
    ''' Graphics and released before drawing starts. The chart is drawn with the same slice rules as
    ''' createPie, in pixel units.
    ''' </summary>
    Private Sub createPieWMF(ByVal filePath As String, ByVal pieItems As List(Of Dataa.PieItemV2), ByVal ww As Single, ByVal hh As Single)

        'a Graphic object used to create a new Metafile
        Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromHwndInternal(System.IntPtr.Zero)
        Dim ptrHdc As IntPtr = g.GetHdc()

        ' The dimensions of the new Metafile.
        Dim rect As New System.Drawing.RectangleF(0, 0, ww, hh)
        ' A Metafile that contains the EMF data
        Dim metafile As New System.Drawing.Imaging.Metafile(filePath, ptrHdc, rect, System.Drawing.Imaging.MetafileFrameUnit.Pixel)
        g.ReleaseHdc(ptrHdc)
        g.Dispose()

        ' Disposing the drawing surface and then the metafile finishes the file. drawPiePx reads
        ' the file only after this method returns.
        Dim pieGROB As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(metafile)
        pieGROB.PageUnit = System.Drawing.GraphicsUnit.Pixel
        pieGROB.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias

        pieGROB.FillRectangle(New System.Drawing.SolidBrush(System.Drawing.Color.White), 0, 0, ww, hh)

        Dim ww2 As Double = CInt(ww) / 2
        Dim rect2 As New System.Drawing.Rectangle(0, 0, ww - 2, hh - 2)

        Dim sum As Single = 0
        For Each pieItem As Dataa.PieItemV2 In pieItems
            sum += pieItem.value
        Next

        Dim i As Integer = 0
        Dim Angle0 As Double = 270
        For Each pieItem As Dataa.PieItemV2 In pieItems

            Dim Angle As Double = pieItem.value / sum * 360
            pieGROB.FillPie(New System.Drawing.SolidBrush(System.Drawing.ColorTranslator.FromHtml(pieItem.colorBack.ToString)), rect2, Convert.ToSingle(Angle0), Convert.ToSingle(Angle))

            Angle0 += Angle
            i += 1
        Next

        pieGROB.Flush()
        pieGROB.Dispose()

        metafile.Dispose()

    End Sub


#End Region


#Region "START"
#Region "Fonts"
    ''' <summary>
    ''' Adds the four Arial faces as subsets of the listed characters, raising code "103" if any
    ''' handle is 0. They are then registered as the HTML default fonts, so HTML measuring and
    ''' drawing use the same faces. The font file path is relative to the working directory.
    ''' </summary>
    Private Sub loadFontsArial()
        Dim formFont As Integer = QP.AddTrueTypeFontFromFile("fonts/arial.ttf")
        ' Each subset keeps only these characters, so text should use characters from this set.
        Dim fontSpecialPdfFormat As String = " abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789áäčďéěíľňóôřšťúůýžÁČĎÉĚÍŇÓŘŠŤÚŮÝŽ,.:;'·•=<>≤≥(){}[]@#$%^&§+*-–_?!/|©°ΣϴηΨχ▼▲"
        font = QP.AddSubsettedFont("Arial [Regular]", 1, fontSpecialPdfFormat)
        If font = 0 Then Throw New PdfGeneratorException("103")

        fontB = QP.AddSubsettedFont("Arial [Bold]", 1, fontSpecialPdfFormat)
        If fontB = 0 Then Throw New PdfGeneratorException("103")

        fontBI = QP.AddSubsettedFont("Arial [BoldItalic]", 1, fontSpecialPdfFormat)
        If fontBI = 0 Then Throw New PdfGeneratorException("103")

        fontI = QP.AddSubsettedFont("Arial [Italic]", 1, fontSpecialPdfFormat)
        If fontI = 0 Then Throw New PdfGeneratorException("103")

        fontForm = QP.AddFormFont(formFont)
        fontBForm = QP.AddFormFont(fontB)

        ' Bold and italic tags in HTML text resolve to these handles, so GetHTMLTextHeight and
        ' DrawHTMLText agree on glyph widths.
        QP.SetHTMLNormalFont("default", font)
        QP.SetHTMLBoldFont("default", fontB)
        QP.SetHTMLBoldItalicFont("default", fontBI)
        QP.SetHTMLItalicFont("default", fontI)
    End Sub

    ''' <summary>
    ''' Same steps as loadFontsArial for the Calibri faces. The form font comes from AddTrueTypeFont
    ''' by name rather than from the font file.
    ''' </summary>
    Private Sub loadFontsCalibri()
        Dim formFont As Integer = QP.AddTrueTypeFontFromFile("fonts/calibri.ttf")
        Dim fontFormTMP As Integer = QP.AddTrueTypeFont("Calibri", 1)
        Dim fontSpecialPdfFormat As String = " abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789áäčďéěíľňóôřšťúůýžÁČĎÉĚÍŇÓŘŠŤÚŮÝŽ,.:;'·•=<>≤≥(){}[]@#$%^&§+*-–_?!/|©°ΣϴηΨχ▼▲"
        font = QP.AddSubsettedFont("Calibri", 1, fontSpecialPdfFormat)
        If font = 0 Then Throw New PdfGeneratorException("103")

        fontB = QP.AddSubsettedFont("Calibri [Bold]", 1, fontSpecialPdfFormat)
        If fontB = 0 Then Throw New PdfGeneratorException("103")

        fontBI = QP.AddSubsettedFont("Calibri [BoldItalic]", 1, fontSpecialPdfFormat)
        If fontBI = 0 Then Throw New PdfGeneratorException("103")

        fontI = QP.AddSubsettedFont("Calibri [Italic]", 1, fontSpecialPdfFormat)
        If fontI = 0 Then Throw New PdfGeneratorException("103")

        fontForm = QP.AddFormFont(fontFormTMP)
        fontBForm = QP.AddFormFont(fontB)

        QP.SetHTMLNormalFont("default", font)
        QP.SetHTMLBoldFont("default", fontB)
        QP.SetHTMLBoldItalicFont("default", fontBI)
        QP.SetHTMLItalicFont("default", fontI)
    End Sub

#End Region
#End Region

End Class
End Namespace
