namespace RalteVik.OpenXml;

public class Font(bool? bold, int? fontSize, string? color)
{
    public bool? Bold { get; } = bold;
    public int? FontSize { get; } = fontSize;
    public string? Color { get; } = color;
    public int FontIndex { get; set; }
    
    public override int GetHashCode()
    {
        return ToString().GetHashCode();
    }

    public override string ToString()
    {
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
