/*
 * Describes a font's bold flag, size and color. Instances compare equal by a string key built from
 * these three values, which CreateFonts uses to collapse duplicates before storing each font's
 * shared stylesheet position in FontIndex.
 */
namespace RalteVik.OpenXml;

public class Font(bool? bold = null, int? size = null, string? color = null)
{
    public bool? Bold { get; } = bold;
    public int? FontSize { get; } = size;
    public string? Color { get; } = color;
    public int FontIndex { get; set; }
    
    public override int GetHashCode()
    {
        return ToString().GetHashCode();
    }

    public override string ToString()
    {
        // Example: bold with size 12 and no color gives the key True:12:NULL.
        var boldValue = Bold != null ? Bold.Value.ToString() : "NULL";
        var fontSizeValue = FontSize != null ? FontSize.Value.ToString() : "NULL";
        var colorValue = Color ?? "NULL";
        return boldValue + ":" + fontSizeValue + ":" + colorValue;
    }

    public override bool Equals(object? obj)
    {
        int thisCode = GetHashCode();
        int? objCode = obj?.GetHashCode();
        return thisCode == objCode;
    }
}
