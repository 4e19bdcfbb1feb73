/*
 * Lets the user tick one competitor's entries and turns them into a PDF of entry cards.
 * EntriesSource shows the rows of Entries sorted by Order, and SelectAll pushes one tick state
 * onto every row. CreatePrint keeps the ticked rows in Order and looks each id up among relay or
 * individual entries, depending on IsRelay. It then hands the list to GetEntryCards, which cuts it
 * into pages.
 */
using DataModel;
using DataModel.Pdf.Base;
using DataModel.Pdf;
using System.Collections.ObjectModel;
using System.Windows.Data;
using SwimMeetManager.Core.Extensions;
using SwimMeetManager.Views.Wpf.Enums;

namespace SwimMeetManager.Views.Wpf.ViewModels.Printing;

public class CompetitorEntryCardsViewModel : PrintViewModel
{
    public ObservableCollection<EntryItemViewModel> Entries { get; } = [];

    public CompetitorEntryCardsViewModel()
    {
        // CustomSort orders the view by Order, so rows show in event order whatever order they
        // were added to Entries in.
        EntriesSource
            = new ListCollectionView(Entries)
              {
                  CustomSort = Comparer<EntryItemViewModel>.Create((x, y) => x.Order.CompareTo(y.Order))
              };
    }

    #region Bindings

    public ListCollectionView EntriesSource { get; }

    /// <summary>
    /// This is a plain property with no change notification. It picks which entry table CreatePrint
    /// searches, so it must match the kind of ids held in Entries before a print is made.
    /// </summary>
    public bool IsRelay { get; set; }

    public string CompetitorName
    {
        get => GetValue(() => CompetitorName);
        set => SetValue(() => CompetitorName, value);
    }

    public bool SelectAll
    {
        get => GetValue(() => SelectAll);
        set
        {
            SetValue(() => SelectAll, value);
            // Ticks or unticks every row after the value is stored. Ticking single rows later does
            // not change SelectAll back.
            OnSelectAll(value);
        }
    }

    public bool PrintBounds
    {
        get => GetValue(() => PrintBounds);
        set => SetValue(() => PrintBounds, value);
    }

    public ColumnsType Columns
    {
        get => GetValue(() => Columns);
        set => SetValue(() => Columns, value);
    }

    #endregion

    #region Private method

    private void OnSelectAll(bool isChecked)
        => Entries.ForEach(x => x.IsChecked = isChecked);

    #endregion

    #region Embedded class

    public class EntryItemViewModel(long entryId,
                                    int eventNumber,
                                    string eventName,
                                    Gender gender,
                                    int order) : ListItemBase<EntryItemViewModel>
    {
        private bool isChecked;

        public long EntryId { get; } = entryId;

        public int EventNumber { get; } = eventNumber;

        public string EventName { get; } = eventName;

        public Gender Gender { get; } = gender;

        public int Order { get; } = order;

        public bool IsChecked
        {
            get => isChecked;
            set
            {
                // There is no equality check, so every set raises a notification even when the
                // value is unchanged.
                isChecked = value;
                NotifyPropertyChanged();
            }
        }

        protected override bool Equals(EntryItemViewModel obj)
            => EntryId == obj.EntryId;
    }

    #endregion

    protected override PdfPrintBase CreatePrint()
    {
        // The view's sort does not reorder Entries itself, so this sort is needed. List position
        // decides where each card lands on a page.
        var entries = Entries.Where(x => x.IsChecked).OrderBy(x => x.Order)
            .Select(x => IsRelay ? (EntryBase)Context.RelayEntries.Find(x.EntryId)! : Context.IndividualEntries.Find(x.EntryId)!)
            .ToList();

        return GetEntryCards(entries, PageSetting, Columns, PrintBounds);
    }

    /// <summary>
    /// One-column cards stand two in a row, eight on a page; two-column cards four on a page.
    /// </summary>
    public static PdfEntryCards GetEntryCards(List<EntryBase> entries, PageSetting pageSetting, ColumnsType columns, bool printBounds)
    {
        var oneColumnCard = columns == ColumnsType.One;
        // With 10 ticked entries, one column gives pages of 8 and 2, and two columns give pages of
        // 4, 4 and 2. The last page may be partly filled, and no entries give no pages.
        var pages = entries.Chunk(oneColumnCard ? 8 : 4).Select(x => x.ToList()).ToList();

        return new PdfEntryCards(pageSetting, pages, oneColumnCard, printBounds);
    }
}
