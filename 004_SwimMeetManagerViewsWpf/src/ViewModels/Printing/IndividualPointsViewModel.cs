using DataModel.Pdf.Base;
using DataModel.Pdf;
using DataModel;

namespace SwimMeetManager.Views.Wpf.ViewModels.Printing;

/// <summary>
/// Print options for the individual points ranking.
/// </summary>
public class IndividualPointsViewModel : PrintViewModel
{
    #region Bindings

    public string Title
    {
        get => GetValue(() => Title);
        set => SetValue(() => Title, value);
    }

    public bool PrintClubName
    {
        get => GetValue(() => PrintClubName);
        set => SetValue(() => PrintClubName, value);
    }

    /// <summary>
    /// The scoring the points are counted by; the opener hands on the one chosen in the program.
    /// </summary>
    public PointsIndividualSettings Settings
    {
        get => GetValue(() => Settings);
        set => SetValue(() => Settings, value);
    }

    #endregion

    protected override PdfPrintBase CreatePrint() =>
        new PdfIndividualPoints(new IndividualPointsManager(Context).GetResults(Settings), Title, PageSetting, PrintClubName);
}
