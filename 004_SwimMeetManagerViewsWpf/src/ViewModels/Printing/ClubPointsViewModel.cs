/*
 * Drives a print of club point rankings. Each row in ClubPoints stands for one entry in
 * Definitions and carries a tick, a gender and a name. CreatePrint maps the ticked rows back to
 * their definitions and passes them to PdfClubPoints with the title, page setting and column
 * flags. Whoever fills the two lists must keep each row's Id equal to its definition's index.
 * Unlike the club lists of the other print models, ClubPointsSource has no custom sort.
 */
using DataModel;
using DataModel.Pdf.Base;
using DataModel.Pdf;
using SwimMeetManager.Core.Extensions;
using SwimMeetManager.Views.Wpf.Enums;
using SwimMeetManager.Views.Wpf.ViewModels.Base;
using System.Collections.ObjectModel;
using System.Windows.Data;

namespace SwimMeetManager.Views.Wpf.ViewModels.Printing
{
    public class ClubPointsViewModel : PrintViewModel
    {
        #region -- Public properties -------------------------------------------

        public ObservableCollection<ClubPointsItemViewModel> ClubPoints { get; } = new();

        /// <summary>
        /// The club points definitions behind the rows: a row's Id is its definition's index.
        /// </summary>
        public List<PointsClubSettings> Definitions { get; } = new();


        public ListCollectionView ClubPointsSource { get; private set; }


        public bool SelectAll
        {
            get => GetValue<bool>(() => SelectAll);
            set
            {
                SetValue(() => SelectAll, value);
                // Sets every row's tick to the chosen value.
                SelectAllClubs(value);
            }
        }

        public string PageTitle
        {
            get => GetValue<string>(() => PageTitle);
            set => SetValue(() => PageTitle, value);
        }

        public bool SeparatePages
        {
            get => GetValue<bool>(() => SeparatePages);
            set => SetValue(() => SeparatePages, value);
        }

        public bool PrintClubName
        {
            get => GetValue<bool>(() => PrintClubName);
            set => SetValue(() => PrintClubName, value);
        }

        public bool PrintFinaPoints
        {
            get => GetValue<bool>(() => PrintFinaPoints);
            set => SetValue(() => PrintFinaPoints, value);
        }

        public bool PrintPositionPoints
        {
            get => GetValue<bool>(() => PrintPositionPoints);
            set => SetValue(() => PrintPositionPoints, value);
        }

        public bool PrintEntryCount
        {
            get => GetValue<bool>(() => PrintEntryCount);
            set => SetValue(() => PrintEntryCount, value);
        }

        public bool PrintCompetitorsCount
        {
            get => GetValue<bool>(() => PrintCompetitorsCount);
            set => SetValue(() => PrintCompetitorsCount, value);
        }

        public bool PrintAverageAge
        {
            get => GetValue<bool>(() => PrintAverageAge);
            set => SetValue(() => PrintAverageAge, value);
        }
        #endregion

        #region -- Constructors ------------------------------------------------
        public ClubPointsViewModel()
        {
            ClubPointsSource = new ListCollectionView(ClubPoints);
        }
        #endregion

        #region -- Helper methods ----------------------------------------------

        private void SelectAllClubs(bool isChecked)
        {
            ClubPoints.ForEach(x => x.IsChecked = isChecked);
        }
        #endregion


        #region -- Classes -----------------------------------------------------

        /// <summary>
        /// One selectable row of the ranking list. Id is its only link to a definition, and Gender
        /// and Name are fixed at construction.
        /// </summary>
        public class ClubPointsItemViewModel : ListItemBase<ClubPointsItemViewModel>
        {
            #region -- Public properties ---------------------------------------

            private bool isChecked = false;
            public bool IsChecked
            {
                get => isChecked;
                set
                {
                    // Raises the notification on every set, even when the value is unchanged.
                    isChecked = value;
                    NotifyPropertyChanged("IsChecked");

                }
            }

            public long Id { get; }

            public Gender Gender { get; }

            public string Name { get; }
            #endregion

            #region -- Constructors --------------------------------------------

            public ClubPointsItemViewModel(long id, Gender gender, string name)
            {
                Id = id;
                Gender = gender;
                Name = name;
            }
            #endregion

            #region -- Overrides -----------------------------------------------

            /// <summary>
            /// Equality rests on Id alone, so two rows built from the same definition index count
            /// as equal even with a different Gender or Name. A null obj throws
            /// NullReferenceException.
            /// </summary>
            protected override bool Equals(ClubPointsItemViewModel obj)
            {
                return obj.Id == Id;
            }
            #endregion
        }
        #endregion

        /// <summary>
        /// A ranking for each ticked row.
        /// </summary>
        protected override PdfPrintBase CreatePrint()
        {
            // Rankings follow the order of ClubPoints, not of Definitions. Example: ticked rows
            // with Ids 2 and 0 yield Definitions[2] and then Definitions[0]. The long Id is cast
            // to int, and an index outside Definitions throws ArgumentOutOfRangeException. With no
            // row ticked the list is empty.
            var rankings = ClubPoints.Where(x => x.IsChecked).Select(x => Definitions[(int)x.Id]).ToList();

            return new PdfClubPoints(rankings, PageTitle, PageSetting, SeparatePages, PrintClubName, PrintFinaPoints,
                PrintPositionPoints, PrintEntryCount, PrintCompetitorsCount, PrintAverageAge);
        }
    }
}
