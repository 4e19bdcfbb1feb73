/*
 * Drives a print of club competitors. The user ticks club rows in Clubs one by one, by region or
 * all at once, and picks a gender and a top offset. CreatePrint then passes the result of
 * GetCheckedClubs, the page setting, Gender and OffsetTop to PdfClubCompetitors.
 */
using DataModel.Pdf.Base;
using DataModel.Pdf;
using SwimMeetManager.Core.Extensions;
using SwimMeetManager.Views.Wpf.Enums;
using SwimMeetManager.Views.Wpf.ViewModels.Base;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows.Data;

namespace SwimMeetManager.Views.Wpf.ViewModels.Printing
{
    public class ClubCompetitorsViewModel : PrintViewModel
    {
        #region -- Public properties -------------------------------------------

        public ObservableCollection<ClubItemViewModel> Clubs { get; } = new();

        public ObservableCollection<string> Regions { get; } = new();


        public ListCollectionView ClubsSource { get; private set; }

        public Gender Gender
        {
            get => GetValue<Gender>(() => Gender);
            set => SetValue(() => Gender, value);
        }

        public int OffsetTop
        {
            get => GetValue<int>(() => OffsetTop);
            set => SetValue(() => OffsetTop, value);
        }

        public bool SelectAll
        {
            get => GetValue<bool>(() => SelectAll);
            set
            {
                SetValue(() => SelectAll, value);
                // The flag is stored first, then every row's IsChecked is overwritten. Rows ticked
                // singly afterwards are not reflected back in SelectAll.
                SelectAllClubs(value);
            }
        }

        public string SelectedRegion
        {
            get => GetValue<string>(() => SelectedRegion);
            set
            {
                SetValue(() => SelectedRegion, value);
                // This only ticks matching rows and never unticks others, so choosing region A and
                // then B leaves both ticked. A null or empty region is stored but changes no row.
                CheckRegion(true, value);
            }
        }
        #endregion

        #region -- Constructors ------------------------------------------------

        public ClubCompetitorsViewModel()
        {
            ClubsSource = new ListCollectionView(Clubs);
            // string.Compare sorts a null ShortName before any text. The null-conditional makes a
            // null row compare as a null name instead of throwing.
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

        protected override PdfPrintBase CreatePrint() =>
            new PdfClubCompetitors(GetCheckedClubs(Clubs), PageSetting, Gender, OffsetTop);
    }
}
