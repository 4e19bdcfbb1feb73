/*
 * Collects the options for exporting results per club: a club list shown sorted by ShortName, a
 * region list for quick selection, and flags for columns, relays, position type and bookmark
 * separation. Clubs get checked in three ways: SelectAll sets every club, SelectedRegion checks
 * the clubs of one region, and each club's own check box. ExportCommand hands this instance to the
 * export service, which reads all of this state at export time.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows.Data;
using SwimMeetManager.Core.Data;
using SwimMeetManager.Views.Wpf.Enums;
using SwimMeetManager.Views.Wpf.Services.Export;
using SwimMeetManager.Views.Wpf.ViewModels.Base;

namespace SwimMeetManager.Views.Wpf.ViewModels.Export
{
    public class ExportClubResultsViewModel: ViewModelBase
    {
        private Core.Data.Lazy<IExportService<ExportClubResultsViewModel>> ExportService { get; } = new Core.Data.Lazy<IExportService<ExportClubResultsViewModel>>();

        public ObservableCollection<string> Regions { get; } = new();
        public ObservableCollection<ClubItemViewModel> Clubs { get; } = new();

        public ExportClubResultsViewModel()
        {
            ClubsSource = new ListCollectionView(Clubs);
            // string.Compare here is culture-aware, and a null item or ShortName compares as null,
            // which sorts before any text. Only the view is sorted; Clubs keeps its insertion
            // order.
            ClubsSource.CustomSort = Comparer<ClubItemViewModel>.Create((x, y) => string.Compare(x?.ShortName, y?.ShortName));
            ExportCommand = new RelayCommand(_ => { ExportService.Value.ExportToFile(this); });
        }

        public ListCollectionView ClubsSource { get; }
        public RelayCommand ExportCommand { get; }
        public bool SelectAll { get => GetValue(() => SelectAll); set { SetValue(() => SelectAll, value); CheckAllClubs(value); } }
        /// <summary>
        /// Picking a region only adds checks and never clears any, so choosing "A" and then "B"
        /// leaves the clubs of both regions checked. A null or empty region changes nothing.
        /// </summary>
        public string SelectedRegion { get => GetValue(() => SelectedRegion); set { SetValue(() => SelectedRegion, value); CheckRegion(true, value); } }
        public bool SeparateBookmarks { get => GetValue(() => SeparateBookmarks); set => SetValue(() => SeparateBookmarks, value); }

        public bool ExportBirthYear { get => GetValue(() => ExportBirthYear); set => SetValue(() => ExportBirthYear, value); }
        public bool ExportGender { get => GetValue(() => ExportGender); set => SetValue(() => ExportGender, value); }
        public bool ExportEntryTime { get => GetValue(() => ExportEntryTime); set => SetValue(() => ExportEntryTime, value); }
        public bool ExportHeatLane { get => GetValue(() => ExportHeatLane); set => SetValue(() => ExportHeatLane, value); }
        public bool ExportFinaPoints { get => GetValue(() => ExportFinaPoints); set => SetValue(() => ExportFinaPoints, value); }
        public bool ExportMastersPoints { get => GetValue(() => ExportMastersPoints); set => SetValue(() => ExportMastersPoints, value); }
        public bool ExportPosition { get => GetValue(() => ExportPosition); set => SetValue(() => ExportPosition, value); }
        public bool ExportTimeIncrease { get => GetValue(() => ExportTimeIncrease); set => SetValue(() => ExportTimeIncrease, value); }
        public bool ExportRelays { get => GetValue(() => ExportRelays); set => SetValue(() => ExportRelays, value); }
        public FinalPosition PositionType { get => GetValue(() => PositionType); set => SetValue(() => PositionType, value); }


        /// <summary>
        /// Walks Clubs directly, so clubs outside the view's current ordering are set too.
        /// </summary>
        private void CheckAllClubs(bool isChecked)
        {
            foreach (var clubItemViewModel in Clubs)
            {
                clubItemViewModel.IsChecked = isChecked;
            }
        }

        private void CheckRegion(bool isChecked, string region)
        {
            if (string.IsNullOrEmpty(region)) return;
            // string.Equals compares ordinally and case-sensitively, so "North" does not match
            // "north".
            foreach (var club in Clubs.Where(x => string.Equals(x.Region, region)))
            {
                club.IsChecked = isChecked;
            }
        }

    }
}
