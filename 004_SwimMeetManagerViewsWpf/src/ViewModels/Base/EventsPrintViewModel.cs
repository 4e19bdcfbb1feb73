using System.Collections.ObjectModel;
using System.Windows.Data;
using SwimMeetManager.Core.Extensions;

namespace SwimMeetManager.Views.Wpf.ViewModels.Base;

/// <summary>
/// Base of the printing screens that print the chosen events: the sessions and events to choose from, sorted by their
/// order and grouped by session, with ticking all events or a session's events.
/// </summary>
public abstract class EventsPrintViewModel : PrintViewModel
{
    public ObservableCollection<SessionsItemViewModel> Sessions { get; } = [];

    public ObservableCollection<EventItemViewModel> Events { get; } = [];

    protected EventsPrintViewModel()
    {
        SessionsSource = new ListCollectionView(Sessions)
                         {
                             CustomSort = Comparer<SessionsItemViewModel>.Create((x, y) => x.Order.CompareTo(y.Order))
                         };

        EventsSource = new ListCollectionView(Events)
                       {
                           CustomSort = Comparer<EventItemViewModel>.Create((x, y) => x.Order.CompareTo(y.Order))
                       };

        EventsSource.GroupDescriptions.Add(new PropertyGroupDescription(nameof(EventItemViewModel.SessionName)));
    }

    public ListCollectionView SessionsSource { get; }

    public ListCollectionView EventsSource { get; }

    public bool SelectAll
    {
        get => GetValue(() => SelectAll);
        set
        {
            SetValue(() => SelectAll, value);
            Events.ForEach(x => x.IsChecked = value);
        }
    }

    public SessionsItemViewModel SelectedSession
    {
        get => GetValue(() => SelectedSession);
        set
        {
            SetValue(() => SelectedSession, value);
            // Picking a session ticks its events and adds them to the ticks already there.
            if (value is not null && value.Id != 0)
                Events.Where(x => x.SessionId == value.Id).ForEach(x => x.IsChecked = true);
        }
    }
}
