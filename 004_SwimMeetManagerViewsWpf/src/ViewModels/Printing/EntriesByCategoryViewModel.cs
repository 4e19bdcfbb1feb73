/*
 * Builds a PDF of entries by category, limited to ticked events and ticked categories. Sessions
 * and events are picked as in the other printing views: Order sort, session grouping, select-all
 * and per-session ticking. These are joined to a category list toggled through
 * CheckCategoryCommand. CreatePrint hands over the base's GetCheckedEvents result, the print flags
 * and the ids of the ticked categories.
 */
using DataModel.Pdf.Base;
using DataModel.Pdf;
using System.Collections.ObjectModel;
using System.Windows.Data;
using System.Windows.Input;
using SwimMeetManager.Core.Extensions;
using SwimMeetManager.Views.Wpf.Enums;
using SwimMeetManager.Views.Wpf.ViewModels.Base;

namespace SwimMeetManager.Views.Wpf.ViewModels.Printing;

public class EntriesByCategoryViewModel : PrintViewModel
{
    public ICommand CheckCategoryCommand { get; }
    public ObservableCollection<SessionsItemViewModel> Sessions { get; } = [];

    public ObservableCollection<EventItemViewModel> Events { get; } = [];

    public ObservableCollection<CategoryItem> Categories { get; } = [];

    public EntriesByCategoryViewModel()
    {
        // Sessions and events sort by Order, so rows appear in that order whatever order they were
        // added in.
        SessionsSource = new ListCollectionView(Sessions)
                         {
                             CustomSort = Comparer<SessionsItemViewModel>.Create((x, y) => x.Order.CompareTo(y.Order))
            };

        EventsSource = new ListCollectionView(Events)
                       {
                           CustomSort = Comparer<EventItemViewModel>.Create((x, y) => x.Order.CompareTo(y.Order))
                       };

        // Group headers come from SessionName, and the Order sort still orders events within each
        // group.
        EventsSource.GroupDescriptions.Add(new PropertyGroupDescription(nameof(EventItemViewModel.SessionName)));

        // No sort is set, so categories show in the order they sit in Categories.
        CategoriesSource = new ListCollectionView(Categories);

        // Toggles the tick of the selected category. The command is disabled while nothing is
        // selected.
        CheckCategoryCommand = new RelayCommand(_ => SelectedCategory.IsChecked = !SelectedCategory.IsChecked,
                                                _ => SelectedCategory is not null);
    }

    #region Bindings

    public ListCollectionView SessionsSource { get; }

    public ListCollectionView EventsSource { get; }

    public ListCollectionView CategoriesSource { get; }

    public CategoryItem SelectedCategory
    {
        get => GetValue(() => SelectedCategory);
        set => SetValue(() => SelectedCategory, value);
    }

    public bool SelectAll
    {
        get => GetValue(() => SelectAll);
        set
        {
            SetValue(() => SelectAll, value);
            // Pushes the new state onto every event row but leaves category ticks untouched.
            OnSelectAll(value);
        }
    }

    public SessionsItemViewModel SelectedSession
    {
        get => GetValue(() => SelectedSession);
        set
        {
            SetValue(() => SelectedSession, value);
            // Ticks the chosen session's events without unticking any others.
            OnSelectSession(value, true);
        }
    }

    public bool SeparatePages
    {
        get => GetValue(() => SeparatePages);
        set => SetValue(() => SeparatePages, value);
    }

    public bool PrintBirthYear
    {
        get => GetValue(() => PrintBirthYear);
        set => SetValue(() => PrintBirthYear, value);
    }

    public bool PrintEntryTime
    {
        get => GetValue(() => PrintEntryTime);
        set => SetValue(() => PrintEntryTime, value);
    }

    public bool PrintAccepted
    {
        get => GetValue(() => PrintAccepted);
        set => SetValue(() => PrintAccepted, value);
    }

    public bool PrintCategory
    {
        get => GetValue(() => PrintCategory);
        set => SetValue(() => PrintCategory, value);
    }

    public bool PrintHeat
    {
        get => GetValue(() => PrintHeat);
        set => SetValue(() => PrintHeat, value);
    }

    #endregion

    #region Private methods

    private void OnSelectAll(bool isChecked)
        => Events.ForEach(x => x.IsChecked = isChecked);

    private void OnSelectSession(SessionsItemViewModel session, bool isChecked)
    {
        // Null or a session with Id 0 leaves every tick as it is.
        if (session is null || session.Id == 0)
            return;

        Events.Where(x => x.SessionId == session.Id).ForEach(x => x.IsChecked = isChecked);
    }

    #endregion

    #region Embedded classes

    public class CategoryItem(long id, string shortName, string name, Gender gender)
        : ListItemBase<CategoryItem>
    {
        public long Id { get; } = id;

        public string ShortName { get; } = shortName;

        public string Name { get; } = name;

        public Gender Gender { get; } = gender;

        private bool isChecked;

        public bool IsChecked
        {
            get => isChecked;
            set
            {
                // The early return keeps a repeated value from raising a notification.
                if (value == isChecked)
                    return;

                isChecked = value;
                NotifyPropertyChanged();
            }
        }

        /// <summary>
        /// The hash is the Id cast to int, which matches Equals since both depend only on Id.
        /// </summary>
        public override int GetHashCode()
            => (int)Id;

        protected override bool Equals(CategoryItem obj)
            => Id == obj.Id;
    }

    #endregion

    /// <summary>
    /// Category ids follow the order of the Categories collection, and no ticks give an empty list.
    /// The six flags are passed as SeparatePages, PrintBirthYear, PrintCategory, PrintEntryTime,
    /// PrintHeat, PrintAccepted. That differs from the order they are declared in above, so keep
    /// the argument positions in step with the constructor.
    /// </summary>
    protected override PdfPrintBase CreatePrint() =>
        new PdfEntriesByCategory(GetCheckedEvents(Events), PageSetting, SeparatePages, PrintBirthYear, PrintCategory,
            PrintEntryTime, PrintHeat, PrintAccepted, Categories.Where(x => x.IsChecked).Select(x => x.Id).ToList());
}
