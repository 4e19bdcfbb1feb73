/*
 * Collects the schedule print options: a session picked from Sessions, a title, and five flags for
 * the printed columns. CreatePrint looks the picked item's Id up in the context's sessions and
 * hands that session, together with the options and the page setting, to PdfSchedule.
 */
using DataModel.Pdf.Base;
using DataModel.Pdf;
using System.Collections.ObjectModel;
using SwimMeetManager.Views.Wpf.ViewModels.Base;

namespace SwimMeetManager.Views.Wpf.ViewModels.Printing;

/// <summary>
/// Print options for the schedule: one session, or every session while none is chosen, and the
/// columns to print.
/// </summary>
public class ScheduleViewModel : PrintViewModel
{
    /// <summary>
    /// Nothing in this class fills the list. Each item's Id is the only link back to a Session.
    /// </summary>
    public ObservableCollection<SessionsItemViewModel> Sessions { get; } = [];

    #region Bindings

    /// <summary>
    /// Only the Id of this item is used when printing, because CreatePrint fetches the session
    /// again from Context.Sessions.
    /// </summary>
    public SessionsItemViewModel SelectedSession
    {
        get => GetValue(() => SelectedSession);
        set => SetValue(() => SelectedSession, value);
    }

    public string Title
    {
        get => GetValue(() => Title);
        set => SetValue(() => Title, value);
    }

    /// <summary>
    /// The five Print flags are passed to PdfSchedule by position, in the order they are declared
    /// here. Reordering the arguments therefore changes which column each flag controls.
    /// </summary>
    public bool PrintEventType
    {
        get => GetValue(() => PrintEventType);
        set => SetValue(() => PrintEventType, value);
    }

    public bool PrintEventBegin
    {
        get => GetValue(() => PrintEventBegin);
        set => SetValue(() => PrintEventBegin, value);
    }

    public bool PrintHeatsCount
    {
        get => GetValue(() => PrintHeatsCount);
        set => SetValue(() => PrintHeatsCount, value);
    }

    public bool PrintSeedingType
    {
        get => GetValue(() => PrintSeedingType);
        set => SetValue(() => PrintSeedingType, value);
    }

    public bool PrintReservesCount
    {
        get => GetValue(() => PrintReservesCount);
        set => SetValue(() => PrintReservesCount, value);
    }

    #endregion

    /// <summary>
    /// Without a chosen session every session is printed.
    /// </summary>
    protected override PdfPrintBase CreatePrint() =>
        new PdfSchedule(SelectedSession is null ? null : Context.Sessions.Find(SelectedSession.Id), Title, PageSetting,
            PrintEventType, PrintEventBegin, PrintHeatsCount, PrintSeedingType, PrintReservesCount);
}
