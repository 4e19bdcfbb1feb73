/*
 * Builds a disqualifications PDF for the events the user ticks. Events are shown sorted by Order
 * and grouped under their session name. Choosing a session ticks all its events, and SelectAll
 * ticks or unticks every event. CreatePrint passes the Events rows to the base's GetCheckedEvents
 * and adds the page and birth-year options.
 */
using DataModel.Pdf.Base;
using DataModel.Pdf;
using System.Collections.ObjectModel;
using System.Windows.Data;
using SwimMeetManager.Core.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Base;

namespace SwimMeetManager.Views.Wpf.ViewModels.Printing;

public class DisqualificationsViewModel : PrintViewModel
{
    public ObservableCollection<SessionsItemViewModel> Sessions { get; } = [];

    public ObservableCollection<EventItemViewModel> Events { get; } = [];

    public DisqualificationsViewModel()
    {
        SessionsSource
            = new ListCollectionView(Sessions)
              {
                  CustomSort = Comparer<SessionsItemViewModel>.Create((x, y) => x.Order.CompareTo(y.Order))
              };

        EventsSource
            = new ListCollectionView(Events)
              {
                  CustomSort = Comparer<EventItemViewModel>.Create((x, y) => x.Order.CompareTo(y.Order))
              };

        // Grouping by SessionName sits on top of the Order sort, so each session header lists its
        // events in order.
        EventsSource.GroupDescriptions.Add(new PropertyGroupDescription(nameof(EventItemViewModel.SessionName)));
    }

    #region Bindings

    public ListCollectionView SessionsSource { get; }

    public ListCollectionView EventsSource { get; }

    public bool SelectAll
    {
        get => GetValue(() => SelectAll);
        set
        {
            SetValue(() => SelectAll, value);
            OnSelectAll(value);
        }
    }

    public SessionsItemViewModel SelectedSession
    {
        get => GetValue(() => SelectedSession);
        set
        {
            SetValue(() => SelectedSession, value);
            // Selecting a session only adds ticks. Events of other sessions keep their state, and
            // choosing another session does not untick the first one.
            OnSelectSession(value, true);
        }
    }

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

    #endregion

    #region Private methods

    private void OnSelectAll(bool isChecked)
        => Events.ForEach(x => x.IsChecked = isChecked);

    private void OnSelectSession(SessionsItemViewModel session, bool isChecked)
    {
        // A null selection or a session with Id 0 ticks nothing.
        if (session is null || session.Id == 0)
            return;

        Events.Where(x => x.SessionId == session.Id).ForEach(x => x.IsChecked = isChecked);
    }

    #endregion

    protected override PdfPrintBase CreatePrint() =>
        new PdfDisqualifications(GetCheckedEvents(Events), PageSetting, SeparatePages, PrintBirthYear);
}
