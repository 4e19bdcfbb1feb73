using System.Collections.ObjectModel;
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
    /// The individual points definitions of the competition (made in the editors).
    /// </summary>
    public ObservableCollection<PointsIndividualSettings> Definitions { get; } = [];

    /// <summary>
    /// The definition the ranking is counted by, one of Definitions.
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
