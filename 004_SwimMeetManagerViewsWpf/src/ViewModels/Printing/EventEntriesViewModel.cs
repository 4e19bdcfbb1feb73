using DataModel.Pdf.Base;
using DataModel.Pdf;
using System.Collections.ObjectModel;
using System.Windows.Data;
using SwimMeetManager.Core.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Base;

namespace SwimMeetManager.Views.Wpf.ViewModels.Printing;

/// <summary>
/// Print options for the entries of the chosen events, chosen by session and event.
/// </summary>
public class EventEntriesViewModel : PrintViewModel
{
    public ObservableCollection<SessionsItemViewModel> Sessions { get; } = [];

    public ObservableCollection<EventItemViewModel> Events { get; } = [];

    public EventEntriesViewModel()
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

    #region Bindings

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

    protected override PdfPrintBase CreatePrint() =>
        new PdfEventEntries(GetCheckedEvents(Events), PageSetting, SeparatePages, PrintBirthYear, PrintCategory,
            PrintEntryTime, PrintHeat, PrintAccepted);
}
