using RalteVik.PrintPageLayout.Enums;

namespace RalteVik.PrintPageLayout.ViewModels;

/// <summary>
/// A text placed on a page zone. <see cref="Text"/> is a format whose {0}, {1}... take
/// <see cref="Parameters"/>; position and sizes are in 96 DPI pixels.
/// </summary>
public class PrintText
{
    public PrintText(string text, string dateTimeFormat, PrintCategory category, string fontFamily, double fontSize, string fontStyle, int fontColor)
    {
        Text = text;
        DateTimeFormat = dateTimeFormat;
        Category = category;
        FontFamily = fontFamily;
        FontSize = fontSize;
        FontStyle = fontStyle;
        FontColor = fontColor;
    }

    public string Text { get; set; }

    public string DateTimeFormat { get; set; }

    public PrintCategory Category { get; set; }

    public string FontFamily { get; set; }

    public double FontSize { get; set; }

    public string FontStyle { get; set; }

    public string FontWeight { get; set; } = string.Empty;

    public int FontColor { get; set; }

    public Align Align { get; set; }

    public double Left { get; set; }

    public double Top { get; set; }

    public double Width { get; set; } = double.NaN;

    public double Height { get; set; } = double.NaN;

    public double Opacity { get; set; } = 1.0;

    public object[]? Parameters { get; set; }

    /// <summary>
    /// Tab-separated lines printed as a table instead of the text, when set.
    /// </summary>
    public string? CompetitorsText { get; set; }

    public string FormatedText => Parameters is { Length: > 0 } ? string.Format(Text, Parameters) : Text;
}
