/*
 * Holds the choices for exporting club points: a list of checkable club items and one flag per
 * column to include. ExportCommand passes the whole view model to the export service, so that
 * service reads the flags and checked items directly. SelectAll writes its value onto every item.
 */
using System.Collections.ObjectModel;
using System.Windows.Data;
using SwimMeetManager.Core.Data;
using SwimMeetManager.Core.Extensions;
using SwimMeetManager.Views.Wpf.Enums;
using SwimMeetManager.Views.Wpf.Services.Export;
using SwimMeetManager.Views.Wpf.ViewModels.Base;

namespace SwimMeetManager.Views.Wpf.ViewModels.Export
{
    public class ExportClubPointsViewModel: ViewModelBase
    {
        /// <summary>
        /// Value is read only inside the export command, so the service is not touched while the
        /// dialog is built or filled.
        /// </summary>
        private Core.Data.Lazy<IExportService<ExportClubPointsViewModel>> ExportService { get; } = new Core.Data.Lazy<IExportService<ExportClubPointsViewModel>>();

        public ObservableCollection<ClubPointsItemViewModel> ClubPoints { get; } = new();

        
        public ExportClubPointsViewModel()
        {
            // The view wraps ClubPoints itself, so items added to the collection later also appear
            // through ClubPointsSource.
            ClubPointsSource = new ListCollectionView(ClubPoints);
            ExportCommand = new RelayCommand(_ => { ExportService.Value.ExportToFile(this); });
        }

        public ListCollectionView ClubPointsSource { get; }
        public RelayCommand ExportCommand { get; }
        
        /// <summary>
        /// Stores the flag, then overwrites IsChecked on every item; checking or unchecking one
        /// item afterwards leaves SelectAll as it was.
        /// </summary>
        public bool SelectAll { get => GetValue(() => SelectAll); set { SetValue(() => SelectAll, value); SelectAllItems(value); } }

        public bool ExportClubName { get => GetValue(() => ExportClubName); set => SetValue(() => ExportClubName, value); }
        public bool ExportFinaPoints { get => GetValue(() => ExportFinaPoints); set => SetValue(() => ExportFinaPoints, value); }
        public bool ExportPositionPoints { get => GetValue(() => ExportPositionPoints); set => SetValue(() => ExportPositionPoints, value); }
        public bool ExportEntryCount { get => GetValue(() => ExportEntryCount); set => SetValue(() => ExportEntryCount, value); }
        public bool ExportCompetitorsCount { get => GetValue(() => ExportCompetitorsCount); set => SetValue(() => ExportCompetitorsCount, value); }
        public bool ExportAverageAge { get => GetValue(() => ExportAverageAge); set => SetValue(() => ExportAverageAge, value); }
        
        private void SelectAllItems(bool isChecked)
        {
            ClubPoints.ForEach(x => x.IsChecked = isChecked);
        }

        public class ClubPointsItemViewModel: ListItemBase<ClubPointsItemViewModel>
        {
            private bool isChecked;

            public ClubPointsItemViewModel(long id, Gender gender, string name)
            {
                Id = id;
                Gender = gender;
                Name = name;
            }
            
            /// <summary>
            /// Raises the change notification on every set, even when the value is unchanged.
            /// </summary>
            public bool IsChecked { get => isChecked; set { isChecked = value; NotifyPropertyChanged(nameof(IsChecked)); } }

            public long Id { get; }
            public Gender Gender { get; }
            public string Name { get; }

            /// <summary>
            /// Items match on Id alone, so items with Id 5 and different Gender or Name count as
            /// equal.
            /// </summary>
            protected override bool Equals(ClubPointsItemViewModel obj)
            {
                return obj.Id == Id;
            }
        }
    }
}
