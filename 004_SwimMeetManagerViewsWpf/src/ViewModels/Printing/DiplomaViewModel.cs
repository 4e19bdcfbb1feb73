/*
 * Builds a diploma PDF for the events of one gender, limited by ticked categories and birth years.
 * Categories and BirthYears hold the tick rows. CreatePrint reads their ticks together with Gender
 * and DiplomaCount, and CategoriesVisible decides whether the category ticks count at all.
 */
using DataModel;
using DataModel.Pdf;
using DataModel.Pdf.Base;
using System.Collections.ObjectModel;
using SwimMeetManager.Views.Wpf.Enums;

namespace SwimMeetManager.Views.Wpf.ViewModels.Printing;

public class DiplomaViewModel : PrintViewModel
{
    public ObservableCollection<CategoryItem> Categories { get; } = [];

    public ObservableCollection<BirthYearItem> BirthYears { get; } = [];

    /// <summary>
    /// ShowOptions starts true, and nothing else is set here.
    /// </summary>
    public DiplomaViewModel() => ShowOptions = true;

    #region Binddings

    public bool ShowCompetitor
    {
        get => GetValue(() => ShowCompetitor);
        set => SetValue(() => ShowCompetitor, value);
    }

    public string CompetitorName
    {
        get => GetValue(() => CompetitorName);
        set => SetValue(() => CompetitorName, value);
    }

    public bool ShowOptions
    {
        get => GetValue(() => ShowOptions);
        set => SetValue(() => ShowOptions, value);
    }

    public int DiplomaCount
    {
        get => GetValue(() => DiplomaCount);
        set => SetValue(() => DiplomaCount, value);
    }

    public bool CategoriesVisible
    {
        get => GetValue(() => CategoriesVisible);
        set => SetValue(() => CategoriesVisible, value);
    }

    public bool BirthYearsVisible
    {
        get => GetValue(() => BirthYearsVisible);
        set => SetValue(() => BirthYearsVisible, value);
    }

    public Gender Gender
    {
        get => GetValue(() => Gender);
        set => SetValue(() => Gender, value);
    }

    #endregion

    /// <summary>
    /// Diplomas for the events of the chosen gender (Mix: every event), by the ticked categories
    /// while they are shown, else by the ticked birth years.
    /// </summary>
    protected override PdfPrintBase CreatePrint()
    {
        // Events are sorted by Order, so the diplomas follow event order rather than the order of
        // Context.Events.
        var events = Context.Events.Where(e => Gender == Gender.Mix || e.Gender == Gender).OrderBy(e => e.Order).ToList();
        // While the category list is hidden, ticks left on its rows are ignored and an empty id
        // list is passed.
        var categoryIds = CategoriesVisible ? Categories.Where(x => x.IsChecked).Select(x => x.Id).ToList() : [];
        // Birth-year ticks are gathered whatever BirthYearsVisible holds, and each row's Id is the
        // value put in the list.
        var birthYears = BirthYears.Where(x => x.IsChecked).Select(x => x.Id).ToList();

        return new PdfDiploma(PageSetting, events, categoryIds, birthYears, DiplomaCount);
    }

    #region Embedded classes

    public class CategoryItem(
        long id,
        Gender gender,
        string shortName,
        string name,
        string limit,
        string region) : ListItemBase<CategoryItem>
    {
        private bool isChecked;

        public long Id { get; } = id;

        public Gender Gender { get; } = gender;

        public string ShortName { get; } = shortName;

        public string Name { get; } = name;

        public string Limit { get; } = limit;
        public string Region { get; } = region;

        public bool IsChecked
        {
            get => isChecked;
            set
            {
                // This setter raises a notification on every set, changed or not.
                isChecked = value;
                NotifyPropertyChanged();
            }
        }

        /// <summary>
        /// Rows count as equal when their Ids match, whatever their other fields.
        /// </summary>
        protected override bool Equals(CategoryItem obj)
            => Id == obj.Id;
    }

    public class BirthYearItem(int id, string title) : ListItemBase<BirthYearItem>
    {
        private bool isChecked;

        public int Id { get; } = id;

        public string Title { get; } = title;

        public bool IsChecked
        {
            get => isChecked;
            set
            {
                // Like the category row, this setter notifies on every set, with no equality
                // check.
                isChecked = value;
                NotifyPropertyChanged();
            }
        }

        /// <summary>
        /// Birth-year rows are equal when their Ids match.
        /// </summary>
        protected override bool Equals(BirthYearItem obj) => obj.Id == Id;
    }

    #endregion
}
