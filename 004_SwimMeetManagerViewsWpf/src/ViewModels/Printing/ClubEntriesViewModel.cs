/*
 * Gathers settings for a per-club entries print: ticked club rows, content and filter flags, and a
 * sort order. CreatePrint turns the sort choice into a competitor comparer and passes it to
 * PdfClubEntries, along with the result of GetCheckedClubs and every flag. The flags are only
 * stored, and nothing here checks how they combine. ClubsSource shows Clubs sorted by short name.
 */
using DataModel;
using DataModel.Pdf.Base;
using DataModel.Pdf;
using SwimMeetManager.Core.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Base;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Windows.Data;

namespace SwimMeetManager.Views.Wpf.ViewModels.Printing
{
    public class ClubEntriesViewModel : PrintViewModel
    {
        #region -- Public properties -------------------------------------------

        public ObservableCollection<ClubItemViewModel> Clubs { get; } = new();


        public ListCollectionView ClubsSource { get; private set; }


        public bool SelectAll
        {
            get => GetValue<bool>(() => SelectAll);
            set
            {
                SetValue(() => SelectAll, value);
                // Ticking or unticking all overwrites each row's IsChecked. Later changes to
                // single rows do not feed back into SelectAll.
                SelectAllClubs(value);
            }
        }

        public bool SeparatePages
        {
            get => GetValue<bool>(() => SeparatePages);
            set => SetValue(() => SeparatePages, value);
        }

        public bool PrintBirthYear
        {
            get => GetValue<bool>(() => PrintBirthYear);
            set => SetValue(() => PrintBirthYear, value);
        }

        public bool PrintEntries
        {
            get => GetValue<bool>(() => PrintEntries);
            set => SetValue(() => PrintEntries, value);
        }

        public bool PrintEntryTime
        {
            get => GetValue<bool>(() => PrintEntryTime);
            set => SetValue(() => PrintEntryTime, value);
        }

        public bool PrintHeat
        {
            get => GetValue<bool>(() => PrintHeat);
            set => SetValue(() => PrintHeat, value);
        }

        public bool PrintReservePosition
        {
            get => GetValue<bool>(() => PrintReservePosition);
            set => SetValue(() => PrintReservePosition, value);
        }

        public bool PrintWithdrawnCompetitors
        {
            get => GetValue<bool>(() => PrintWithdrawnCompetitors);
            set => SetValue(() => PrintWithdrawnCompetitors, value);
        }

        public bool PrintOnlyAcceptedEntries
        {
            get => GetValue<bool>(() => PrintOnlyAcceptedEntries);
            set => SetValue(() => PrintOnlyAcceptedEntries, value);
        }

        public bool PrintRelays
        {
            get => GetValue<bool>(() => PrintRelays);
            set => SetValue(() => PrintRelays, value);
        }

        public EntriesSortType EntriesSort
        {
            get => GetValue<EntriesSortType>(() => EntriesSort);
            set => SetValue(() => EntriesSort, value);
        }
        #endregion

        #region -- Constructors ------------------------------------------------

        public ClubEntriesViewModel()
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
        #endregion


        #region -- Enums -------------------------------------------------------

        /// <summary>
        /// Values start at 1, so a default EntriesSort is 0, which is not a member of the enum.
        /// </summary>
        public enum EntriesSortType { ByGender = 1, ByName = 2, ByBirthYear = 3 }
        #endregion

        /// <summary>
        /// Example for ByBirthYear: a 2009 swimmer comes before a 2010 one whatever their names.
        /// Two swimmers born in 2010 fall back to string.Compare on FullName, which is
        /// culture-aware and puts a null FullName first.
        /// </summary>
        protected override PdfPrintBase CreatePrint()
        {
            // Sorting by gender or birth year keeps the names in order within each group; 0 sorts by name.
            IComparer<Competitor> order = EntriesSort switch
            {
                EntriesSortType.ByGender => Comparer<Competitor>.Create((x, y) => x.Gender != y.Gender ? x.Gender.CompareTo(y.Gender) : string.Compare(x.FullName, y.FullName)),
                EntriesSortType.ByBirthYear => Comparer<Competitor>.Create((x, y) => x.BirthYear != y.BirthYear ? x.BirthYear.CompareTo(y.BirthYear) : string.Compare(x.FullName, y.FullName)),
                _ => Comparer<Competitor>.Create((x, y) => string.Compare(x.FullName, y.FullName)),
            };

            // The bool arguments are matched by position alone, so their order here must follow
            // the order PdfClubEntries expects.
            return new PdfClubEntries(GetCheckedClubs(Clubs), PageSetting, order, SeparatePages, PrintBirthYear, PrintEntries,
                PrintEntryTime, PrintHeat, PrintReservePosition, PrintWithdrawnCompetitors, PrintOnlyAcceptedEntries, PrintRelays);
        }
    }
}
