/*
 * Drives a print of per-club results. The user ticks club rows directly, all at once or by region,
 * and chooses which result columns to print. PrintPosition also shows or hides the position-type
 * choice. When PrintPosition is on, CreatePrint has positions of that type set through a
 * ClubResultsManager on Context, then builds PdfClubResults from the result of GetCheckedClubs,
 * the page setting and the flags.
 */
using DataModel;
using DataModel.Pdf.Base;
using DataModel.Pdf;
using SwimMeetManager.Core.Extensions;
using SwimMeetManager.Views.Wpf.Enums;
using SwimMeetManager.Views.Wpf.ViewModels.Base;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using System.Windows.Data;

namespace SwimMeetManager.Views.Wpf.ViewModels.Printing
{
    public class ClubResultsViewModel : PrintViewModel
    {
        #region -- Public properties -------------------------------------------

        public ObservableCollection<ClubItemViewModel> Clubs { get; } = new();

        public ObservableCollection<string> Regions { get; } = new();

        public ListCollectionView ClubsSource { get; private set; }

        public bool SelectAll
        {
            get => GetValue<bool>(() => SelectAll);
            set
            {
                SetValue(() => SelectAll, value);
                SelectAllClubs(value);
            }
        }

        public bool SeparatePages
        {
            get => GetValue<bool>(() => SeparatePages);
            set => SetValue(() => SeparatePages, value);
        }

        public bool PrintRelays
        {
            get => GetValue<bool>(() => PrintRelays);
            set => SetValue(() => PrintRelays, value);
        }

        public bool PrintBirthYear
        {
            get => GetValue<bool>(() => PrintBirthYear);
            set => SetValue(() => PrintBirthYear, value);
        }

        public bool PrintEntryTime
        {
            get => GetValue<bool>(() => PrintEntryTime);
            set => SetValue(() => PrintEntryTime, value);
        }

        public bool PrintFinaPoints
        {
            get => GetValue<bool>(() => PrintFinaPoints);
            set => SetValue(() => PrintFinaPoints, value);
        }

        public bool PrintMastersPoints
        {
            get => GetValue<bool>(() => PrintMastersPoints);
            set => SetValue(() => PrintMastersPoints, value);
        }

        public bool PrintPercentage
        {
            get => GetValue<bool>(() => PrintPercentage);
            set => SetValue(() => PrintPercentage, value);
        }

        public bool PrintPosition
        {
            get => GetValue<bool>(() => PrintPosition);
            set
            {
                SetValue(() => PrintPosition, value);
                // Keeps the position-type picker in step with the flag. It uses Collapsed rather
                // than Hidden, so the hidden picker takes no layout space.
                ShowPositionType = (value) ? Visibility.Visible : Visibility.Collapsed;
            }
        }

        public bool PrintSplits
        {
            get => GetValue<bool>(() => PrintSplits);
            set => SetValue(() => PrintSplits, value);
        }

        public Visibility ShowPositionType
        {
            get => GetValue<Visibility>(() => ShowPositionType);
            set => SetValue(() => ShowPositionType, value);
        }

        public string SelectedRegion
        {
            get => GetValue<string>(() => SelectedRegion);
            set
            {
                SetValue(() => SelectedRegion, value);
                // Adds the region's clubs to the ticked ones and never unticks others; a null or
                // empty region changes no row. string.Equals here is ordinal and case-sensitive,
                // so North does not match north.
                CheckRegion(true, value);
            }
        }

        public FinalPosition PositionType
        {
            get => GetValue<FinalPosition>(() => PositionType);
            set => SetValue(() => PositionType, value);
        }

        public int SplitsDistance
        {
            get => GetValue<int>(() => SplitsDistance);
            // Passed to PdfClubResults whether or not PrintSplits is set, and nothing here checks
            // its range.
            set => SetValue(() => SplitsDistance, value);
        }
        #endregion

        #region -- Constructors ------------------------------------------------

        public ClubResultsViewModel()
        {
            ClubsSource = new ListCollectionView(Clubs);
            // The view sorts by ShortName only. CreatePrint passes Clubs itself, not this sorted
            // view.
            ClubsSource.CustomSort = Comparer<ClubItemViewModel>.Create((x, y) => string.Compare(x?.ShortName, y?.ShortName));
        }
        #endregion

        #region -- Helper methods ----------------------------------------------

        private void SelectAllClubs(bool isChecked)
        {
            Clubs.ForEach(x => x.IsChecked = isChecked);
        }

        private void CheckRegion(bool isChecked, string region)
        {
            if (string.IsNullOrEmpty(region)) return;

            var clubs = Clubs.Where(x => string.Equals(x.Region, region));
            foreach (var club in clubs)
            {
                club.IsChecked = isChecked;
            }
        }
        #endregion

        /// <summary>
        /// SetPositions runs before PdfClubResults is constructed, using a new ClubResultsManager
        /// on each call. With PrintPosition off it is not called, and PositionType is ignored.
        /// </summary>
        protected override PdfPrintBase CreatePrint()
        {
            // The placings printed are those of the chosen kind.
            if (PrintPosition)
                new ClubResultsManager(Context).SetPositions(PositionType);

            return new PdfClubResults(GetCheckedClubs(Clubs), PageSetting, SeparatePages, PrintRelays, PrintBirthYear,
                PrintEntryTime, PrintFinaPoints, PrintMastersPoints, PrintPercentage, PrintPosition, PrintSplits, SplitsDistance);
        }
    }
}
