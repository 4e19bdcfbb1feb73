// Stand-in for the commercial Windows PDF library DLL (class DebenuPDFLibraryDLL0914.PDFLibrary) that
// the Visual Basic energy-certificate reports (002_PdfGenerator/src/QPInterface.vb) drive. The native
// DLL cannot be had, so this class offers only the members QPInterface calls and hands the work on to
// PDFsharp 6.2.4: A4 pages with the origin at the top left, fonts by family name (see FontResolver),
// styled HTML text (see HtmlText), rotated text and boxes, lines, fills, transparency, PNG/JPEG images,
// and form fields drawn as their box and value. EMF/WMF images are not supported by PDFsharp: they are
// refused (AddImageFromFile returns 0) and nothing is drawn for them.
// UnlockKey is the library's licence check: this stand-in ALWAYS refuses it (returns 0).
using PdfSharp;
using PdfSharp.Drawing;
using PdfSharp.Pdf;

namespace DebenuPDFLibraryDLL0914;

public class PDFLibrary
{
    private sealed record FontFace(string Family, bool Bold, bool Italic);

    private sealed class FormField
    {
        public required string Title;
        public required int Type;
        public required int Page;
        public double Left, Top, Width, Height, BorderWidth = 1, TextSize = 10;
        public XColor BorderColor = XColors.Black, Color = XColors.Black;
        public XColor? Background;
        public int Align, Rotation;
        public string Value = "";
        public readonly List<string> Choices = new();
    }

    private readonly PdfDocument document = new();
    private readonly Dictionary<PdfPage, XGraphics> graphics = new();
    private readonly List<FontFace> fonts = new();
    private readonly Dictionary<(bool Bold, bool Italic), int> htmlFonts = new();
    private readonly List<FormField> fields = new();
    private readonly List<XImage?> images = new();
    private PageSize pageSize = PageSize.A4;
    private int origin;
    private int currentPage = 1;
    private int selectedFont;
    private int selectedImage;
    private int textAlign;
    private double textSize = 12, lineWidth = 1, dashOn, dashOff;
    private XColor textColor = XColors.Black, lineColor = XColors.Black, fillColor = XColors.Black;
    private int alpha = 255;

    /// <summary>
    /// The dllName argument is ignored here, while the real library loads its native DLL under that
    /// name.
    /// </summary>
    public PDFLibrary(string dllName)
    {
        FontResolver.Install();
        AddPage();
    }

    /// <summary>The licence check: always refused by this stand-in.</summary>
    public int UnlockKey(string licenseKey) => 0;

    public int SetInformation(int key, string newValue)
    {
        switch (key)
        {
            case 1: document.Info.Author = newValue; break;
            case 2: document.Info.Title = newValue; break;
            case 3: document.Info.Subject = newValue; break;
            case 4: document.Info.Keywords = newValue; break;
            case 5: document.Info.Creator = newValue; break;
            default: return 0;
        }
        return 1;
    }

    public int SetPageSize(string paperName)
    {
        if (!Enum.TryParse(paperName, true, out PageSize size)) return 0;
        pageSize = size;
        Page.Size = size;
        return 1;
    }

    public int SetOrigin(int newOrigin)
    {
        origin = newOrigin;
        return 1;
    }

    public int NewPage()
    {
        AddPage();
        currentPage = document.PageCount;
        return currentPage;
    }

    public int SelectPage(int pageNumber)
    {
        if (pageNumber < 1 || pageNumber > document.PageCount) return 0;
        currentPage = pageNumber;
        return 1;
    }

    public int PageCount() => document.PageCount;

    public int CompressContent()
    {
        document.Options.CompressContentStreams = true;
        return 1;
    }

    public int SaveToFile(string fileName)
    {
        try
        {
            // Form fields are flattened into page content at save time and then dropped, unlike
            // the real library, which writes them as interactive fields that stay in the document.
            foreach (var field in fields) DrawField(field);
            fields.Clear();
            foreach (var gfx in graphics.Values) gfx.Dispose();
            graphics.Clear();
            document.Save(fileName);
            return 1;
        }
        catch (Exception)
        {
            return 0;
        }
    }

    #region Fonts

    public int AddTrueTypeFontFromFile(string fileName)
    {
        if (!File.Exists(fileName)) return 0;
        var family = Path.GetFullPath(fileName);
        FontResolver.AddFile(family, family);
        return AddFont(new FontFace(family, false, false));
    }

    /// <summary>
    /// The embed flag is ignored; the font is looked up by name only, through AddSubsettedFont.
    /// </summary>
    public int AddTrueTypeFont(string fontName, int embed) => AddSubsettedFont(fontName, 1, "");

    /// <summary>Takes names like "Arial [BoldItalic]" or "Calibri"; returns 0 for a family the host has not provided.</summary>
    public int AddSubsettedFont(string fontName, int charsetIndex, string subsetChars)
    {
        var open = fontName.IndexOf('[');
        var family = (open < 0 ? fontName : fontName[..open]).Trim();
        var style = open < 0 ? "" : fontName[(open + 1)..].TrimEnd(']').Trim();
        // charsetIndex and subsetChars are ignored, and only families the host registered with
        // FontResolver are found, whereas the real library finds fonts installed on the system.
        if (!FontResolver.IsKnown(family)) return 0;
        return AddFont(new FontFace(family, style.Contains("Bold"), style.Contains("Italic")));
    }

    public int AddFormFont(int fontId) => fontId >= 1 && fontId <= fonts.Count ? fontId : 0;

    public int SelectFont(int fontId)
    {
        if (fontId < 1 || fontId > fonts.Count) return 0;
        selectedFont = fontId;
        return 1;
    }

    public int SetHTMLNormalFont(string fontSet, int fontId) => SetHtmlFont(false, false, fontId);
    public int SetHTMLBoldFont(string fontSet, int fontId) => SetHtmlFont(true, false, fontId);
    public int SetHTMLItalicFont(string fontSet, int fontId) => SetHtmlFont(false, true, fontId);
    public int SetHTMLBoldItalicFont(string fontSet, int fontId) => SetHtmlFont(true, true, fontId);

    private int SetHtmlFont(bool bold, bool italic, int fontId)
    {
        if (fontId < 1 || fontId > fonts.Count) return 0;
        htmlFonts[(bold, italic)] = fontId;
        return 1;
    }

    private int AddFont(FontFace face)
    {
        fonts.Add(face);
        if (selectedFont == 0) selectedFont = fonts.Count;
        return fonts.Count;
    }

    #endregion

    #region Text

    public int SetTextAlign(int textAlignment)
    {
        textAlign = textAlignment;
        return 1;
    }

    public int SetTextColor(double red, double green, double blue)
    {
        textColor = Color(red, green, blue);
        return 1;
    }

    public int SetTextSize(double newTextSize)
    {
        textSize = newTextSize;
        return 1;
    }

    public int SetTransparency(int transparency)
    {
        alpha = (int)Math.Round(255 * (100 - Math.Clamp(transparency, 0, 100)) / 100.0);
        return 1;
    }

    public double GetHTMLTextHeight(double width, string htmlText)
    {
        var gfx = XGraphics.CreateMeasureContext(new XSize(2000, 2000), XGraphicsUnit.Point, XPageDirection.Downwards);
        return HtmlText.Height(HtmlText.Layout(gfx, ParseHtml(htmlText), width));
    }

    public int DrawHTMLText(double left, double top, double width, string htmlText)
    {
        var gfx = Gfx;
        var lines = HtmlText.Layout(gfx, ParseHtml(htmlText), width);
        HtmlText.Draw(gfx, lines, left, Y(top), width);
        return lines.Count;
    }

    public int DrawRotatedText(double startX, double startY, double angle, string text)
    {
        var face = SelectedFace();
        if (face == null) return 0;
        var gfx = Gfx;
        var state = gfx.Save();
        gfx.RotateAtTransform(-angle, new XPoint(startX, Y(startY)));
        gfx.DrawString(text, HtmlText.FontOf(PlainStyle(face)), new XSolidBrush(WithAlpha(textColor)), startX, Y(startY), XStringFormats.BaseLineLeft);
        gfx.Restore(state);
        return 1;
    }

    public int DrawRotatedTextBox(double left, double top, double width, double height, double angle, string text, int options)
    {
        var face = SelectedFace();
        if (face == null) return 0;
        var gfx = Gfx;
        var style = PlainStyle(face);
        var runs = text.Replace("\r\n", "\n").Split('\n')
            .SelectMany((part, i) => i == 0 ? new[] { (part, style, 0) } : new[] { ("\n", style, 0), (part, style, 0) })
            .Where(r => r.Item1.Length > 0).ToList();
        var state = gfx.Save();
        gfx.RotateAtTransform(-angle, new XPoint(left, Y(top)));
        HtmlText.Draw(gfx, HtmlText.Layout(gfx, runs, width), left, Y(top), width, textAlign);
        gfx.Restore(state);
        return 1;
    }

    #endregion

    #region Lines, boxes

    public int SetLineColor(double red, double green, double blue)
    {
        lineColor = Color(red, green, blue);
        return 1;
    }

    public int SetLineWidth(double newLineWidth)
    {
        lineWidth = newLineWidth;
        return 1;
    }

    public int SetLineDash(double dashOn, double dashOff)
    {
        this.dashOn = dashOn;
        this.dashOff = dashOff;
        return 1;
    }

    public int DrawLine(double startX, double startY, double endX, double endY)
    {
        Gfx.DrawLine(Pen(), startX, Y(startY), endX, Y(endY));
        return 1;
    }

    public int SetFillColor(double red, double green, double blue)
    {
        fillColor = Color(red, green, blue);
        return 1;
    }

    /// <summary>Options: 0 outline, 1 fill, 2 fill and outline.</summary>
    public int DrawBox(double left, double top, double width, double height, int drawOptions)
    {
        var y = origin == 1 ? top : Y(top) - height;
        var brush = drawOptions >= 1 ? new XSolidBrush(WithAlpha(fillColor)) : null;
        var pen = drawOptions != 1 ? Pen() : null;
        if (brush != null && pen != null) Gfx.DrawRectangle(pen, brush, left, y, width, height);
        else if (brush != null) Gfx.DrawRectangle(brush, left, y, width, height);
        else Gfx.DrawRectangle(pen!, left, y, width, height);
        return 1;
    }

    public int DrawRotatedBox(double left, double bottom, double width, double height, double angle, int drawOptions)
    {
        var gfx = Gfx;
        var state = gfx.Save();
        gfx.RotateAtTransform(-angle, new XPoint(left, Y(bottom)));
        DrawBox(left, bottom, width, height, drawOptions);
        gfx.Restore(state);
        return 1;
    }

    #endregion

    #region Images

    /// <summary>Loads PNG/JPEG (what PDFsharp reads) and selects it; returns 0 for others such as EMF/WMF.</summary>
    public int AddImageFromFile(string fileName, int options)
    {
        try
        {
            images.Add(XImage.FromFile(fileName));
            selectedImage = images.Count;
            return selectedImage;
        }
        catch (Exception)
        {
            selectedImage = 0;
            return 0;
        }
    }

    public int ImageWidth() => Image?.PixelWidth ?? 0;

    public int ImageHeight() => Image?.PixelHeight ?? 0;

    public int DrawImage(double left, double top, double width, double height)
    {
        if (Image == null) return 0;
        Gfx.DrawImage(Image, left, origin == 1 ? top : Y(top) - height, width, height);
        return 1;
    }

    /// <summary>Scales the image into the box keeping its aspect ratio; alignment 0 left/top, 1 centre, 2 right/bottom.</summary>
    public int FitImage(double left, double top, double width, double height, int hAlign, int vAlign, int rotate)
    {
        if (Image == null) return 0;
        var scale = Math.Min(width / Image.PixelWidth, height / Image.PixelHeight);
        double w = Image.PixelWidth * scale, h = Image.PixelHeight * scale;
        var x = left + (width - w) * hAlign / 2;
        var y = (origin == 1 ? top : Y(top) - height) + (height - h) * vAlign / 2;
        Gfx.DrawImage(Image, x, y, w, h);
        return 1;
    }

    #endregion

    #region Form fields

    /// <summary>Types: 1 text, 3 check box, 5 choice. The field is drawn (box and value) when the document is saved.</summary>
    public int NewFormField(string title, int fieldType)
    {
        fields.Add(new FormField { Title = title, Type = fieldType, Page = currentPage });
        return fields.Count;
    }

    public int SetFormFieldValueByTitle(string title, string newValue)
    {
        var field = fields.LastOrDefault(f => f.Title == title);
        if (field == null) return 0;
        field.Value = newValue ?? "";
        return 1;
    }

    public int SetFormFieldBounds(int index, double left, double top, double width, double height) =>
        With(index, f => { f.Left = left; f.Top = top; f.Width = width; f.Height = height; });

    public double GetFormFieldBound(int index, int edge)
    {
        if (index < 1 || index > fields.Count) return 0;
        var f = fields[index - 1];
        return edge switch { 0 => f.Left, 1 => f.Top, 2 => f.Width, 3 => f.Height, _ => 0 };
    }

    public int SetFormFieldBorderColor(int index, double red, double green, double blue) => With(index, f => f.BorderColor = Color(red, green, blue));

    /// <summary>
    /// Only the width is kept; the border style and the dash lengths are ignored, unlike the real
    /// library, which applies them to the field border.
    /// </summary>
    public int SetFormFieldBorderStyle(int index, double width, int style, double dashOn, double dashOff) => With(index, f => f.BorderWidth = width);

    public int SetFormFieldColor(int index, double red, double green, double blue) => With(index, f => f.Color = Color(red, green, blue));

    public int SetFormFieldBackgroundColor(int index, double red, double green, double blue) => With(index, f => f.Background = Color(red, green, blue));

    public int SetFormFieldTextSize(int index, double newTextSize) => With(index, f => f.TextSize = newTextSize);

    public int SetFormFieldAlignment(int index, int alignment) => With(index, f => f.Align = alignment);

    public int SetFormFieldRotation(int index, int angle) => With(index, f => f.Rotation = angle);

    /// <summary>
    /// These three setters have no effect beyond checking the index, so check boxes are always
    /// drawn as a cross and text flags such as multiline or password do nothing, even though 1 is
    /// returned.
    /// </summary>
    public int SetFormFieldCheckStyle(int index, int checkStyle, int position) => With(index, _ => { });

    public int SetFormFieldChoiceType(int index, int choiceType) => With(index, _ => { });

    public int SetFormFieldTextFlags(int index, int multiline, int password, int fileSelect, int doNotSpellCheck, int doNotScroll) => With(index, _ => { });

    /// <summary>
    /// subName is dropped and only displayName is kept; DrawField never draws the choices, only the
    /// field's Value.
    /// </summary>
    public int AddFormFieldChoiceSub(int index, string subName, string displayName) => With(index, f => f.Choices.Add(displayName));

    /// <summary>Fields are always drawn with their values here, so there is nothing to ask of the viewer.</summary>
    public int SetNeedAppearances(int newValue) => 1;

    private int With(int index, Action<FormField> set)
    {
        if (index < 1 || index > fields.Count) return 0;
        set(fields[index - 1]);
        return 1;
    }

    private void DrawField(FormField f)
    {
        var gfx = GfxOf(f.Page);
        var state = gfx.Save();
        double left = f.Left, top = Y(f.Top), width = f.Width, height = f.Height;
        if (f.Rotation != 0)
        {
            gfx.RotateAtTransform(-f.Rotation, new XPoint(f.Left, Y(f.Top) + f.Height));
            (top, width, height) = (Y(f.Top) + f.Height, f.Height, f.Width);
        }
        if (f.Background is { } back) gfx.DrawRectangle(new XSolidBrush(back), left, top, width, height);
        if (f.BorderWidth > 0) gfx.DrawRectangle(new XPen(f.BorderColor, f.BorderWidth), left, top, width, height);
        if (f.Type == 3)
        {
            if (f.Value.Equals("yes", StringComparison.OrdinalIgnoreCase) || f.Value == "1" || f.Value.Equals("on", StringComparison.OrdinalIgnoreCase))
            {
                var pen = new XPen(XColors.Black, 0.8);
                gfx.DrawLine(pen, left + 2, top + 2, left + width - 2, top + height - 2);
                gfx.DrawLine(pen, left + 2, top + height - 2, left + width - 2, top + 2);
            }
        }
        else if (f.Value.Length > 0)
        {
            var face = htmlFonts.TryGetValue((false, false), out var id) ? fonts[id - 1] : SelectedFace();
            if (face != null)
            {
                var style = new TextStyle(face.Family, f.TextSize > 0 ? f.TextSize : 10, false, false, false, 0, f.Color);
                var lines = HtmlText.Layout(gfx, new List<(string, TextStyle, int)> { (f.Value, style, f.Align) }, width - 4);
                var y = top + Math.Max(0, (height - HtmlText.Height(lines)) / 2);
                HtmlText.Draw(gfx, lines, left + 2, y, width - 4);
            }
        }
        gfx.Restore(state);
    }

    #endregion

    private XImage? Image => selectedImage >= 1 && selectedImage <= images.Count ? images[selectedImage - 1] : null;

    private PdfPage Page => document.Pages[currentPage - 1];

    private XGraphics Gfx => GfxOf(currentPage);

    private XGraphics GfxOf(int pageNumber)
    {
        var page = document.Pages[pageNumber - 1];
        if (!graphics.TryGetValue(page, out var gfx))
        {
            gfx = XGraphics.FromPdfPage(page, XGraphicsPdfPageOptions.Append);
            graphics[page] = gfx;
        }
        return gfx;
    }

    private void AddPage()
    {
        var page = document.AddPage();
        page.Size = pageSize;
    }

    /// <summary>Origin 1 is the top left corner (what the reports set); otherwise y counts from the bottom.</summary>
    private double Y(double y) => origin == 1 ? y : Page.Height.Point - y;

    private FontFace? SelectedFace() => selectedFont >= 1 && selectedFont <= fonts.Count ? fonts[selectedFont - 1] : null;

    private TextStyle PlainStyle(FontFace face) =>
        new(face.Family, textSize, face.Bold, face.Italic, false, 0, WithAlpha(textColor));

    private List<(string Text, TextStyle Style, int Align)> ParseHtml(string html)
    {
        var normal = htmlFonts.TryGetValue((false, false), out var id) ? fonts[id - 1] : SelectedFace()
            ?? throw new InvalidOperationException("No font selected.");
        string Family(bool bold, bool italic) =>
            htmlFonts.TryGetValue((bold, italic), out var f) ? fonts[f - 1].Family : normal.Family;
        var style = new TextStyle(normal.Family, textSize, false, false, false, 0, WithAlpha(XColors.Black));
        return HtmlText.Parse(html, style, Family);
    }

    private XPen Pen()
    {
        var pen = new XPen(WithAlpha(lineColor), lineWidth);
        if (dashOff > 0 && lineWidth > 0) pen.DashPattern = new[] { dashOn / lineWidth, dashOff / lineWidth };
        return pen;
    }

    private XColor WithAlpha(XColor color) => XColor.FromArgb(alpha, color.R, color.G, color.B);

    private static XColor Color(double red, double green, double blue) =>
        XColor.FromArgb(ToByte(red), ToByte(green), ToByte(blue));

    private static int ToByte(double value) => (int)Math.Round(Math.Clamp(value, 0, 1) * 255);
}
