using DataModel;
using DataModel.Pdf.Base;
using DataModel.Pdf;
using SwimMeetManager.Views.Wpf.ViewModels.Base;
using SwimMeetManager.Views.Wpf.Enums;

namespace SwimMeetManager.Views.Wpf.ViewModels.Printing;

/// <summary>
/// Print options for the entry cards of the chosen events, chosen by session and event.
/// </summary>
public class EventEntryCardsViewModel : EventsPrintViewModel
{
    #region Bindings

    public bool PrintBounds
    {
        get => GetValue(() => PrintBounds);
        set => SetValue(() => PrintBounds, value);
    }

    public ColumnsType Columns
    {
        get => GetValue(() => Columns);
        set => SetValue(() => Columns, value);
    }

    #endregion

    /// <summary>
    /// The cards of the accepted entries of the chosen events, heat by heat and lane by lane.
    /// </summary>
    protected override PdfPrintBase CreatePrint()
    {
        var entries = GetCheckedEvents(Events)
            .SelectMany(e => e.GetEntries().Where(x => x.IsAccepted).OrderBy(x => x.Heat?.HeatNumber ?? int.MaxValue).ThenBy(x => x.LineNumber))
            .ToList();

        return CompetitorEntryCardsViewModel.GetEntryCards(entries, PageSetting, Columns, PrintBounds);
    }
}
