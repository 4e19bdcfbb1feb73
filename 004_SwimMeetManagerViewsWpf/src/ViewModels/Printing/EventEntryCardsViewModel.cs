using DataModel;
using DataModel.Pdf.Base;
using DataModel.Pdf;
using System.Collections.ObjectModel;
using System.Windows.Data;
using SwimMeetManager.Core.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Base;
using SwimMeetManager.Views.Wpf.Enums;

namespace SwimMeetManager.Views.Wpf.ViewModels.Printing;

/// <summary>
/// Print options for the entry cards of the chosen events, chosen by session and event.
/// </summary>
public class EventEntryCardsViewModel : PrintViewModel
{
    public ObservableCollection<SessionsItemViewModel> Sessions { get; } = [];

    public ObservableCollection<EventItemViewModel> Events { get; } = [];

    public EventEntryCardsViewModel()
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
