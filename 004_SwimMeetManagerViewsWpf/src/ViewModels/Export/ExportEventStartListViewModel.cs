/*
 * Two property lists back the start-list export dialog: sessions and events, each shown through a
 * view sorted by Order, with events grouped by session name. Events are ticked through SelectAll,
 * through picking a session, or one by one. The export command gives this view model to the export
 * service, which reads the ticked events and the option flags from it.
 */
namespace SwimMeetManager.Views.Wpf.ViewModels.Export {
    using SwimMeetManager.Core.Data;
    using SwimMeetManager.Core.Extensions;
    using SwimMeetManager.Views.Wpf.Services.Export;
    using SwimMeetManager.Views.Wpf.ViewModels.Base;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.Linq;
    using System.Windows.Data;

    public class ExportEventStartListViewModel : ViewModelBase {
        private Lazy<IExportService<ExportEventStartListViewModel>> ExportService { get; } = new();

        public ObservableCollection<SessionsItemViewModel> Sessions { get; } = [];

        public ObservableCollection<EventItemViewModel> Events { get; } = [];

        public ExportEventStartListViewModel() {
            // Events appear in ascending Order under a header for each SessionName, whatever their
            // order in the Events collection.
            EventsSource = new(Events) {
                CustomSort = Comparer<EventItemViewModel>.Create((x, y) => x.Order.CompareTo(y.Order))
            };
            ((CollectionView)EventsSource).GroupDescriptions.Add(new PropertyGroupDescription(nameof(EventItemViewModel.SessionName)));

            SessionsSource = new(Sessions) {
                CustomSort = Comparer<SessionsItemViewModel>.Create((x, y) => x.Order.CompareTo(y.Order))
            };

            // Value is read only when the command runs, and the service gets this object itself,
            // so it sees the current flags and IsChecked states.
            ExportCommand = new(o => ExportService.Value.ExportToFile(this), null);
        }
        public RelayCommand ExportCommand { get; }

        public ListCollectionView SessionsSource { get; }

        public ListCollectionView EventsSource { get; }

        public bool SelectAll {
            get => GetValue(() => SelectAll);
            set {
                SetValue(() => SelectAll, value);
                // Setting false unticks every event, including those ticked by choosing a session.
                CheckAllEvents(value);
            }
        }

        public SessionsItemViewModel SelectedSession {
            get => GetValue(() => SelectedSession);
            set {
                SetValue(() => SelectedSession, value);
                // A session choice only checks that session's events and never unticks events from
                // an earlier choice.
                CheckSession(value, true);
            }
        }

        public bool ExportBirthYear { get => GetValue(() => ExportBirthYear); set => SetValue(() => ExportBirthYear, value); }

        public bool ExportGender { get => GetValue(() => ExportGender); set => SetValue(() => ExportGender, value); }

        public bool ExportEntryTime { get => GetValue(() => ExportEntryTime); set => SetValue(() => ExportEntryTime, value); }

        public bool ExportAccepted { get => GetValue(() => ExportAccepted); set => SetValue(() => ExportAccepted, value); }

        public bool ExportCategory { get => GetValue(() => ExportCategory); set => SetValue(() => ExportCategory, value); }

        public bool ExportHeatLane { get => GetValue(() => ExportHeatLane); set => SetValue(() => ExportHeatLane, value); }

        public bool ExportReserves { get => GetValue(() => ExportReserves); set => SetValue(() => ExportReserves, value); }

        public bool OneTab { get => GetValue(() => OneTab); set => SetValue(() => OneTab, value); }

        private void CheckAllEvents(bool value) {
            Events.ForEach(x => x.IsChecked = value);
        }

        private void CheckSession(SessionsItemViewModel session, bool value) {
            // A null session or one with Id 0 changes nothing; otherwise events are matched by
            // SessionId.
            if (session == null || session.Id == 0) {
                return;
            }
            Events.Where(x => x.SessionId == session.Id).ForEach(x => x.IsChecked = value);
        }
    }
}
