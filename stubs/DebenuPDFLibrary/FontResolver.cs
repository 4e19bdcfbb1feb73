// Part of the stand-in for the commercial PDF library (see PDFLibrary.cs): font faces for PDFsharp.
// The host names a family and the file stem of its four faces (stem + "-Regular.ttf", "-Bold.ttf",
// "-Italic.ttf", "-BoldItalic.ttf"), e.g. Debian's Liberation Sans for Arial; single font files
// loaded by the library register themselves under their path.
using PdfSharp.Fonts;

namespace DebenuPDFLibraryDLL0914;

public sealed class FontResolver : IFontResolver
{
    private static readonly Dictionary<string, string> Families = new(StringComparer.OrdinalIgnoreCase);
    private static readonly Dictionary<string, string> Files = new(StringComparer.OrdinalIgnoreCase);
    private static readonly object Gate = new();

    /// <summary>Maps a family name to the file stem of its four faces.</summary>
    public static void AddFamily(string familyName, string fileStem)
    {
        lock (Gate) Families[familyName] = fileStem;
        Install();
    }

    /// <summary>Registers one font file as a family of its own (all styles use the same face).</summary>
    internal static void AddFile(string familyName, string path)
    {
        lock (Gate) Files[familyName] = path;
        Install();
    }

    internal static bool IsKnown(string familyName)
    {
        lock (Gate) return Families.ContainsKey(familyName) || Files.ContainsKey(familyName);
    }

    internal static void Install()
    {
        if (GlobalFontSettings.FontResolver == null) GlobalFontSettings.FontResolver = new FontResolver();
    }

    public FontResolverInfo? ResolveTypeface(string familyName, bool isBold, bool isItalic)
    {
        lock (Gate)
        {
            if (Files.ContainsKey(familyName)) return new FontResolverInfo("file|" + familyName, isBold, isItalic);
            if (!Families.ContainsKey(familyName)) return null;
        }
        var face = isBold && isItalic ? "BoldItalic" : isBold ? "Bold" : isItalic ? "Italic" : "Regular";
        return new FontResolverInfo(familyName + "|" + face);
    }

    public byte[]? GetFont(string faceName)
    {
        var parts = faceName.Split('|');
        lock (Gate)
        {
            if (parts[0] == "file") return File.ReadAllBytes(Files[parts[1]]);
            return File.ReadAllBytes(Families[parts[0]] + "-" + parts[1] + ".ttf");
        }
    }
}
