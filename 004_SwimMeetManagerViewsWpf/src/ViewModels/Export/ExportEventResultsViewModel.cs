/*
 * Two property lists back a dialog for exporting event results: sessions and events, each shown
 * through a view sorted by Order, with events grouped under their session name. Ticking events
 * works three ways: the SelectAll flag, picking a session, or each event's own IsChecked. The
 * print setting decides whether the custom options are enabled. The export command hands the whole
 * view model to an export service, which reads the chosen events and flags from it.
 */
namespace SwimMeetManager.Views.Wpf.ViewModels.Export {
    using SwimMeetManager.Core.Data;
    using SwimMeetManager.Core.Extensions;
    using SwimMeetManager.Views.Wpf.Enums;
    using SwimMeetManager.Views.Wpf.Services.Export;
    using SwimMeetManager.Views.Wpf.ViewModels.Base;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.Linq;
    using System.Windows.Data;

    public class ExportEventResultsViewModel : ViewModelBase {
        /// <summary>
        /// Value is read only inside the export command, so the service is reached only when an
        /// export is actually requested.
        /// </summary>
        private Lazy<IExportService<ExportEventResultsViewModel>> ExportService { get; } = new();

        public ObservableCollection<SessionsItemViewModel> Sessions { get; } = [];

        public ObservableCollection<EventItemViewModel> Events { get; } = [];

        public ExportEventResultsViewModel() {
            // The view sorts ascending by Order, so an event with Order 3 is listed before one
            // with Order 5 whatever their positions in Events.
            EventsSource = new(Events) {
                CustomSort = Comparer<EventItemViewModel>.Create((x, y) => x.Order.CompareTo(y.Order))
            };
            ((CollectionView)EventsSource).GroupDescriptions.Add(new PropertyGroupDescription(nameof(EventItemViewModel.SessionName)));

            SessionsSource = new(Sessions) {
                CustomSort = Comparer<SessionsItemViewModel>.Create((x, y) => x.Order.CompareTo(y.Order))
            };

            // The service receives this object, not a copy of its values, so it sees the options
            // and IsChecked states as they are when the command runs.
            ExportCommand = new(o => ExportService.Value.ExportToFile(this), null);
        }

        public RelayCommand ExportCommand { get; }

        public ListCollectionView SessionsSource { get; }

        public ListCollectionView EventsSource { get; }

        public PrintSettingsType PrintSettingsType {
            get => GetValue(() => PrintSettingsType);
            set {
                SetValue(() => PrintSettingsType, value);
                // IsEnabled is true only for the Custom setting, and any other value turns it off.
                IsEnabled = value == PrintSettingsType.Custom;
            }
        }

        public bool SelectAll {
            get => GetValue(() => SelectAll);
            set {
                SetValue(() => SelectAll, value);
                // Every event is set to the new value, so clearing SelectAll also unticks events
                // that were ticked by choosing a session.
                CheckAllEvents(value);
            }
        }

        public SessionsItemViewModel SelectedSession {
            get => GetValue(() => SelectedSession);
            set {
                SetValue(() => SelectedSession, value);
                // Choosing a session only adds ticks: events of a session chosen earlier stay
                // checked.
                CheckSession(value, true);
            }
        }

        public bool IsEnabled { get => GetValue(() => IsEnabled); set => SetValue(() => IsEnabled, value); }

        public bool OneBookmark { get => GetValue(() => OneBookmark); set => SetValue(() => OneBookmark, value); }

        public bool ExportBirthYear { get => GetValue(() => ExportBirthYear); set => SetValue(() => ExportBirthYear, value); }

        public bool ExportFinaPoints { get => GetValue(() => ExportFinaPoints); set => SetValue(() => ExportFinaPoints, value); }

        public bool ExportMastersPoints { get => GetValue(() => ExportMastersPoints); set => SetValue(() => ExportMastersPoints, value); }

        public bool ExportResultClass { get => GetValue(() => ExportResultClass); set => SetValue(() => ExportResultClass, value); }

        public bool ExportPositionPoints { get => GetValue(() => ExportPositionPoints); set => SetValue(() => ExportPositionPoints, value); }

        public bool ExportDelay { get => GetValue(() => ExportDelay); set => SetValue(() => ExportDelay, value); }

        public bool ExportHeatLane { get => GetValue(() => ExportHeatLane); set => SetValue(() => ExportHeatLane, value); }

        public bool ExportCategory { get => GetValue(() => ExportCategory); set => SetValue(() => ExportCategory, value); }

        public bool ExportDisqualification { get => GetValue(() => ExportDisqualification); set => SetValue(() => ExportDisqualification, value); }

        public bool ExportSplits { get => GetValue(() => ExportSplits); set => SetValue(() => ExportSplits, value); }

        public bool ExportSplitPosition { get => GetValue(() => ExportSplitPosition); set => SetValue(() => ExportSplitPosition, value); }

        public ResultsGrouping ResultsGrouping { get => GetValue(() => ResultsGrouping); set => SetValue(() => ResultsGrouping, value); }

        private void CheckAllEvents(bool value) {
            Events.ForEach(x => x.IsChecked = value);
        }

        private void CheckSession(SessionsItemViewModel session, bool value) {
            // A null selection or a session with Id 0 leaves all events as they are.
            if (session == null || session.Id == 0) {
                return;
            }
            // Events are matched by SessionId, not by the SessionName used for grouping.
            Events.Where(x => x.SessionId == session.Id).ForEach(x => x.IsChecked = value);
        }
    }
}
