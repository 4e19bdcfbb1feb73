/*
 * Lets the user pick events for a CSV results export, with events grouped by session name and
 * sorted by Order, and sessions sorted by Order. Selecting a session checks all its events, and
 * SelectAll sets every event. Unlike the club exports, the export itself is whatever delegate the
 * caller assigns to ExportAction; with none set, the command does nothing.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Data;
using SwimMeetManager.Core.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Base;

namespace SwimMeetManager.Views.Wpf.ViewModels.Export
{
    public class ExportCsvEventResultsViewModel: ViewModelBase
    {
        public ObservableCollection<SessionsItemViewModel> Sessions { get; } = new();
        public ObservableCollection<EventItemViewModel> Events { get; } = new();
        
        public ExportCsvEventResultsViewModel()
        {
            EventsSource = new ListCollectionView(Events);
            // Inside each SessionName group, events appear in ascending Order.
            EventsSource.CustomSort = Comparer<EventItemViewModel>.Create((x,y) => x.Order.CompareTo(y.Order));
            // Grouping goes by name, so two sessions with the same name share one group.
            EventsSource.GroupDescriptions.Add(new PropertyGroupDescription(nameof(EventItemViewModel.SessionName)));
            SessionsSource = new ListCollectionView(Sessions);
            SessionsSource.CustomSort = Comparer<SessionsItemViewModel>.Create((x,y) => x.Order.CompareTo(y.Order));
            ExportCommand = new RelayCommand(async _ =>
            {
                // Copied to a local so the null check and the call use the same delegate, even if
                // ExportAction is reassigned in between.
                var exportAction = ExportAction;
                if (exportAction != null)
                {
                    await exportAction(this);
                }
            });
        }

        public Func<ExportCsvEventResultsViewModel, Task> ExportAction { get; set; }
        public RelayCommand ExportCommand { get; }
        public ListCollectionView SessionsSource { get; }
        public ListCollectionView EventsSource { get; }
        /// <summary>
        /// A null session or one with Id 0 checks nothing; otherwise every event whose SessionId
        /// matches is checked, and others stay as they were.
        /// </summary>
        public SessionsItemViewModel SelectedSession { get => GetValue(() => SelectedSession); set { SetValue(() => SelectedSession, value); CheckSession(value, true); } }
        public bool SelectAll { get => GetValue(() => SelectAll); set { SetValue(() => SelectAll, value); CheckAllEvents(value); } }
        /// <summary>
        /// Always valid, so no selection is required before exporting.
        /// </summary>
        public override bool IsValid => true;

        private void CheckAllEvents(bool value)
        {
            Events.ForEach(x => x.IsChecked = value);
        }
        
        private void CheckSession(SessionsItemViewModel session, bool value)
        {
            if (session == null || session.Id == 0)
            {
                return;
            }
            Events.Where(x => x.SessionId == session.Id).ForEach(x => x.IsChecked = value);
        }
    }
}
