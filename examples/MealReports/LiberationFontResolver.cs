using PdfSharp.Fonts;

namespace MealReports;

/// <summary>
/// Host set-up for Linux, where PDFsharp finds no fonts by itself: every family the reports ask for
/// (Helvetica) is served from Debian's Liberation Sans (package fonts-liberation), which has the
/// same metrics.
/// </summary>
public class LiberationFontResolver : IFontResolver
{
    public const string FontFolder = "/usr/share/fonts/truetype/liberation";

    /// <summary>
    /// Sets the resolver once per process; PDFsharp refuses a change after fonts were used.
    /// </summary>
    public static void Install()
    {
        GlobalFontSettings.FontResolver ??= new LiberationFontResolver();
    }

    public FontResolverInfo? ResolveTypeface(string familyName, bool isBold, bool isItalic)
    {
        var style = (isBold ? "Bold" : "") + (isItalic ? "Italic" : "");
        return new FontResolverInfo("LiberationSans-" + (style == "" ? "Regular" : style));
    }

    public byte[]? GetFont(string faceName)
    {
        return File.ReadAllBytes(Path.Combine(FontFolder, faceName + ".ttf"));
    }
}
