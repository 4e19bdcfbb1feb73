using RalteVik.PrintPageLayout.Enums;

namespace DataModel;

/// <summary>
/// An image of the competition file, held in memory.
/// </summary>
public class MemoryImage : IIdentity
{
    public MemoryImage(long id, byte[] image)
    {
        Id = id;
        Image = image;
    }

    public long Id { get; }
    public byte[] Image { get; }
}

/// <summary>
/// Layout of printed pages: header (logo), body and footer, each with images and texts.
/// </summary>
public class PageSetting
{
    public string Name { get; set; } = string.Empty;
    public bool IsDiploma { get; set; }
    public PaperSizeType PaperSize { get; set; } = PaperSizeType.A4;
    public double FootHeight { get; set; }
    public double LogoHeight { get; set; }
    public List<PrintImage> LogoImages { get; } = [];
    public List<PrintImage> MainImages { get; } = [];
    public List<PrintImage> FootImages { get; } = [];
    public List<PrintText> LogoTexts { get; } = [];
    public List<PrintText> MainTexts { get; } = [];
    public List<PrintText> FootTexts { get; } = [];
}

/// <summary>
/// An image placed on the page; NaN width or height keeps the image's own size.
/// </summary>
public class PrintImage
{
    public PrintImage(byte[] image, long id)
    {
        Image = image;
        Id = id;
    }

    public long Id { get; }
    public byte[] Image { get; }
    public double Left { get; set; }
    public double Top { get; set; }
    public double Width { get; set; } = double.NaN;
    public double Height { get; set; } = double.NaN;
    public double Opacity { get; set; } = 1.0;
}

/// <summary>
/// A text placed on the page. <see cref="Text"/> is a format whose {0}, {1}... take <see cref="Parameters"/>.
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
    /// Lines of competitors' names printed as a table instead of the text, when set.
    /// </summary>
    public string? CompetitorsText { get; set; }

    public string FormatedText => Parameters is { Length: > 0 } ? string.Format(Text, Parameters) : Text;
}

/// <summary>
/// The print layouts of the program.
/// </summary>
public class PrintSettings
{
    public List<PageSetting> PageSettings { get; } = [];
}
