using DataModel.Localizations;
using DataModel.Pdf.Base;
using iTextSharp.text;
using RalteVik.PrintPageLayout.Enums;
using RalteVik.PrintPageLayout.ViewModels;
using SwimMeetManager.Core;
using UglyToad.PdfPig;

namespace DataModel.Tests.Pdf;

/// <summary>
/// The printouts' host on Linux: Debian's Liberation Sans (fonts-liberation) registered as the Arial the printouts
/// ask for, the shared objects they resolve (context from <see cref="CompetitionFile"/>, localization, the licence
/// manager after its check against the refusing vendor stand-in) and the PDF's text read back with PdfPig.
/// </summary>
public static class PdfHost
{
    private const string FontFolder = "/usr/share/fonts/truetype/liberation";

    static PdfHost()
    {
        FontFactory.RegisterFamily("arial", "arial", Path.Combine(FontFolder, "LiberationSans-Regular.ttf"));
        FontFactory.RegisterFamily("arial", "arial bold", Path.Combine(FontFolder, "LiberationSans-Bold.ttf"));
        FontFactory.RegisterFamily("arial", "arial italic", Path.Combine(FontFolder, "LiberationSans-Italic.ttf"));
        FontFactory.RegisterFamily("arial", "arial bold italic", Path.Combine(FontFolder, "LiberationSans-BoldItalic.ttf"));
    }

    public static async Task<DataContext> OpenAsync(Action<CompetitionFile.Files>? change = null)
    {
        var context = CompetitionFile.Open(change);
        Repository.Register<ILocalizationManager>(new LocalizationManager());
        await using var server = new WebVendorServer();
        var licenseManager = new LicenseManager(server.CreateClient());
        await licenseManager.InitAsync();
        Repository.Register(licenseManager);
        return context;
    }

    /// <summary>
    /// A layout with a header text and logo, a footer page number and the given zone heights (pixels).
    /// </summary>
    public static PageSetting Layout(double logoHeight = 40, double footHeight = 30)
    {
        var setting = new PageSetting { Name = "Test", LogoHeight = logoHeight, FootHeight = footHeight };
        setting.LogoTexts.Add(new PrintText("Velká cena Plzně", string.Empty, PrintCategory.StaticText, "Arial", 16, "Bold", 0) { Left = 40, Top = 10 });
        setting.LogoImages.Add(new PrintImage(Logo()) { Left = 600, Top = 5, Height = 30 });
        setting.FootTexts.Add(new PrintText("Strana {0}", string.Empty, PrintCategory.PageNumber, "Arial", 12, string.Empty, 0) { Left = 40, Top = 5 });
        return setting;
    }

    private static byte[] Logo()
    {
        using var bitmap = new System.Drawing.Bitmap(40, 40);
        using (var graphics = System.Drawing.Graphics.FromImage(bitmap))
        {
            graphics.FillEllipse(System.Drawing.Brushes.Blue, 0, 0, 40, 40);
        }
        using var stream = new MemoryStream();
        bitmap.Save(stream, System.Drawing.Imaging.ImageFormat.Png);
        return stream.ToArray();
    }

    /// <summary>
    /// Prints into a temp folder and reads each page back: its words joined by spaces and its images count. A text or
    /// image of the layout that fails to draw fails the test.
    /// </summary>
    public static Page[] Print(PdfPrintBase printout)
    {
        var path = Path.Combine(Directory.CreateTempSubdirectory("datamodel-pdf").FullName, "printout.pdf");
        var errors = new List<Exception>();
        printout.PrintLayoutException += (_, ex) => errors.Add(ex);
        printout.Print(path);
        Assert.Empty(errors);
        using var pdf = PdfDocument.Open(path);
        return pdf.GetPages().Select(p => new Page(string.Join(" ", p.GetWords().Select(w => w.Text)), p.GetImages().Count())).ToArray();
    }

    public record Page(string Text, int Images);
}
