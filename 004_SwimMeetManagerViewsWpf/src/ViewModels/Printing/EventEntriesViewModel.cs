/*
 * Holds the column and layout switches for the entries print. The chosen events come from the base
 * class, and each switch goes unchanged to the PDF builder.
 */
using DataModel.Pdf.Base;
using DataModel.Pdf;
using SwimMeetManager.Views.Wpf.ViewModels.Base;

namespace SwimMeetManager.Views.Wpf.ViewModels.Printing;

/// <summary>
/// Print options for the entries of the chosen events, chosen by session and event.
/// </summary>
public class EventEntriesViewModel : EventsPrintViewModel
{
    #region Bindings

    public bool SeparatePages
    {
        get => GetValue(() => SeparatePages);
        set => SetValue(() => SeparatePages, value);
    }

    public bool PrintBirthYear
    {
        get => GetValue(() => PrintBirthYear);
        set => SetValue(() => PrintBirthYear, value);
    }

    public bool PrintCategory
    {
        get => GetValue(() => PrintCategory);
        set => SetValue(() => PrintCategory, value);
    }

    public bool PrintEntryTime
    {
        get => GetValue(() => PrintEntryTime);
        set => SetValue(() => PrintEntryTime, value);
    }

    public bool PrintHeat
    {
        get => GetValue(() => PrintHeat);
        set => SetValue(() => PrintHeat, value);
    }

    public bool PrintAccepted
    {
        get => GetValue(() => PrintAccepted);
        set => SetValue(() => PrintAccepted, value);
    }

    #endregion

    /// <summary>
    /// The flags are passed by position, so their order must match the PdfEventEntries constructor:
    /// separate pages, birth year, category, entry time, heat, accepted.
    /// </summary>
    protected override PdfPrintBase CreatePrint() =>
        new PdfEventEntries(GetCheckedEvents(Events), PageSetting, SeparatePages, PrintBirthYear, PrintCategory,
            PrintEntryTime, PrintHeat, PrintAccepted);
}
