/*
 * Gathers the options for exporting club start lists: clubs sorted by ShortName for display,
 * regions for bulk selection, and flags for birth year, gender and reserves. SelectAll and
 * SelectedRegion only set the clubs' IsChecked values; ExportCommand passes this instance to the
 * export service to read them.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows.Data;
using SwimMeetManager.Core.Data;
using SwimMeetManager.Views.Wpf.Services.Export;
using SwimMeetManager.Views.Wpf.ViewModels.Base;

namespace SwimMeetManager.Views.Wpf.ViewModels.Export
{
    public class ExportClubStartListViewModel: ViewModelBase
    {
        private Core.Data.Lazy<IExportService<ExportClubStartListViewModel>> ExportService { get; } = new Core.Data.Lazy<IExportService<ExportClubStartListViewModel>>();

        public ObservableCollection<string> Regions { get; } = new();
        public ObservableCollection<ClubItemViewModel> Clubs { get; } = new();

        public ExportClubStartListViewModel()
        {
            ClubsSource = new ListCollectionView(Clubs);
            // A null item or ShortName sorts before every named club; the order applies only to
            // ClubsSource.
            ClubsSource.CustomSort = Comparer<ClubItemViewModel>.Create((x, y) => string.Compare(x?.ShortName, y?.ShortName));

            ExportCommand = new RelayCommand(_ => { ExportService.Value.ExportToFile(this); });
        }

        public ListCollectionView ClubsSource { get; }
        public RelayCommand ExportCommand { get; }
        public bool SelectAll { get => GetValue(() => SelectAll); set { SetValue(() => SelectAll, value); CheckAllClubs(value); } }
        /// <summary>
        /// Region selection is additive: clubs already checked in other regions stay checked, and
        /// null or empty checks nothing.
        /// </summary>
        public string SelectedRegion { get => GetValue(() => SelectedRegion); set { SetValue(() => SelectedRegion, value); CheckRegion(true, value); } }

        public bool ExportBirthYear { get => GetValue(() => ExportBirthYear); set => SetValue(() => ExportBirthYear, value); }
        public bool ExportGender { get => GetValue(() => ExportGender); set => SetValue(() => ExportGender, value); }
        public bool ExportReserves { get => GetValue(() => ExportReserves); set => SetValue(() => ExportReserves, value); }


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
            // The region match is exact and case-sensitive.
            foreach (var club in Clubs.Where(x => string.Equals(x.Region, region)))
            {
                club.IsChecked = isChecked;
            }
        }
    }
}
