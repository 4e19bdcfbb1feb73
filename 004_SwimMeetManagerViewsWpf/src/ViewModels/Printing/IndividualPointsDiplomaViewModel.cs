using System.Collections.ObjectModel;
using DataModel.Pdf.Base;
using DataModel.Pdf;
using DataModel;

namespace SwimMeetManager.Views.Wpf.ViewModels.Printing;

/// <summary>
/// Print options for the individual points diplomas: one page for each of the first DiplomaCount
/// competitors of the ranking.
/// </summary>
public class IndividualPointsDiplomaViewModel : PrintViewModel
{
    #region Bindings

    public int DiplomaCount
    {
        get => GetValue(() => DiplomaCount);
        set => SetValue(() => DiplomaCount, value);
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

    /// <summary>
    /// A count of 0 prints a diploma for everyone in the ranking.
    /// </summary>
    protected override PdfPrintBase CreatePrint()
    {
        var results = new IndividualPointsManager(Context).GetResults(Settings);

        return new PdfIndividualPointsDiploma(PageSetting, DiplomaCount > 0 ? results.Take(DiplomaCount).ToList() : results);
    }
}
