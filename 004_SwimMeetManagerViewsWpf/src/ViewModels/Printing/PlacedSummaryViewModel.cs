using DataModel.Pdf.Base;
using DataModel.Pdf;
namespace SwimMeetManager.Views.Wpf.ViewModels.Printing;

/// <summary>
/// Print options for the summary of placings: how many first, second, third ... places each club
/// won.
/// </summary>
public class PlacedSummaryViewModel : PrintViewModel
{
    #region Bindings

    public string Title
    {
        get => GetValue(() => Title);
        set => SetValue(() => Title, value);
    }

    public int PlacesCount
    {
        get => GetValue(() => PlacesCount);
        set => SetValue(() => PlacesCount, value);
    }

    #endregion

    protected override PdfPrintBase CreatePrint() =>
        new PdfPlacedSummary(Title, PageSetting, PlacesCount);
}
