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
/// The print layouts of the program.
/// </summary>
public class PrintSettings
{
    public List<PageSetting> PageSettings { get; } = [];
}
