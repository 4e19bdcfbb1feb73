using DataModel.Pdf.Base;
using DataModel.Pdf;
using System.Collections.ObjectModel;
using System.Windows.Data;
using SwimMeetManager.Core.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Base;
using SwimMeetManager.Views.Wpf.Enums;
using DataModel;

namespace SwimMeetManager.Views.Wpf.ViewModels.Printing;

/// <summary>
/// Print options for the results of the chosen events: each event's own print settings, or the
/// custom ones chosen on the screen.
/// </summary>
public class EventResultsViewModel : PrintViewModel
{
    public ObservableCollection<SessionsItemViewModel> Sessions { get; } = [];

    public ObservableCollection<EventItemViewModel> Events { get; } = [];

    public EventResultsViewModel()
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

    public string Title
    {
        get => GetValue(() => Title);
        set => SetValue(() => Title, value);
    }

    public PrintSettingsType SettingsType
    {
        get => GetValue(() => SettingsType);
        set => SetValue(() => SettingsType, value);
    }

    /// <summary>
    /// The options used for every event when SettingsType is Custom.
    /// </summary>
    public EventPrintResultsSettings CustomSettings { get; } = new();

    #endregion

    protected override PdfPrintBase CreatePrint() =>
        new PdfEventResults(GetCheckedEvents(Events), PageSetting, CustomSettings, Title, SettingsType == PrintSettingsType.Custom);
}
