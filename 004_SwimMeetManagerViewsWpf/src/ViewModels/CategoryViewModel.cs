/*
 * Load copies a category, or defaults for a new one, into validated properties. Closing raises
 * RequestClose, which runs Save. Save creates and adds a Category only when none was loaded, then
 * copies every property onto it. The DataContext is resolved only when a new category is added.
 */
using DataModel;

namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// Edits an age category (a new one when none is loaded): names, gender, birth years or total age, the relay category
/// type of the club points and the results' order. OK writes it back into the DataContext.
/// </summary>
public class CategoryViewModel : ViewModelBase
{
    private Core.Data.Lazy<DataContext> Context { get; } = new();
    private Category? category;

    public CategoryViewModel()
    {
        // CloseCommand raises RequestClose only while the view model is valid, so Save runs after
        // the required names are filled in. Closing the dialog another way leaves the model
        // untouched.
        RequestClose += Save;
    }

    /// <summary>
    /// The relay category choices. Load picks one by Id with First, so a RelayCategoryType outside
    /// these three would make Load throw.
    /// </summary>
    public ObservableCollection<ListItem<RelayCategoryType>> RelayCategories { get; } =
    [
        new(RelayCategoryType.Default, "Výchozí"),
        new(RelayCategoryType.Junior, "Junioři"),
        new(RelayCategoryType.Senior, "Senioři")
    ];

    [Required(ErrorMessage = "Pole je povinné")]
    public string ShortName { get => GetValue(() => ShortName); set => SetValue(() => ShortName, value); }

    [Required(ErrorMessage = "Pole je povinné")]
    public string Name { get => GetValue(() => Name); set => SetValue(() => Name, value); }

    public Gender Gender { get => GetValue(() => Gender); set => SetValue(() => Gender, value); }

    [Range(0, 9999, ErrorMessage = "Rok musí být v rozmezí 0 - 9999")]
    public int BornSince { get => GetValue(() => BornSince); set => SetValue(() => BornSince, value); }

    [Range(0, 9999, ErrorMessage = "Rok musí být v rozmezí 0 - 9999")]
    public int BornTo { get => GetValue(() => BornTo); set => SetValue(() => BornTo, value); }

    /// <summary>
    /// An upper total age above zero makes the category go by age instead of birth years.
    /// </summary>
    [Range(0, 999, ErrorMessage = "Věk musí být v rozmezí 0 - 999")]
    public int TotalAgeFrom { get => GetValue(() => TotalAgeFrom); set => SetValue(() => TotalAgeFrom, value); }

    [Range(0, 999, ErrorMessage = "Věk musí být v rozmezí 0 - 999")]
    public int TotalAgeTo { get => GetValue(() => TotalAgeTo); set => SetValue(() => TotalAgeTo, value); }

    public bool PrintByYears { get => GetValue(() => PrintByYears); set => SetValue(() => PrintByYears, value); }

    public string Region { get => GetValue(() => Region); set => SetValue(() => Region, value); }

    public ListItem<RelayCategoryType>? RelayCategory { get => GetValue(() => RelayCategory); set => SetValue(() => RelayCategory, value); }

    public ResultsSort ResultsSortType { get => GetValue(() => ResultsSortType); set => SetValue(() => ResultsSortType, value); }

    /// <summary>
    /// Each assignment stores, announces and validates its property. A new category starts as Mix,
    /// with years and ages 0, the Default relay category and sorting by time.
    /// </summary>
    public void Load(Category? category)
    {
        this.category = category;
        ShortName = category?.ShortName ?? string.Empty;
        Name = category?.Name ?? string.Empty;
        Gender = category?.Gender ?? Gender.Mix;
        BornSince = category?.BornSince ?? 0;
        BornTo = category?.BornTo ?? 0;
        TotalAgeFrom = category?.TotalAgeFrom ?? 0;
        TotalAgeTo = category?.TotalAgeTo ?? 0;
        PrintByYears = category?.PrintByYears ?? false;
        Region = category?.Region ?? string.Empty;
        RelayCategory = RelayCategories.First(x => x.Id == (category?.RelayCategory ?? RelayCategoryType.Default));
        ResultsSortType = category?.ResultsSortType ?? ResultsSort.Time;
        // If a reload leaves Name unchanged, SetValue skips validation; this call still refreshes
        // Name's message and IsValid.
        OnValidate(nameof(Name));
    }

    private void Save()
    {
        // With no relay category chosen, Default is used.
        var relayCategory = RelayCategory?.Id ?? RelayCategoryType.Default;
        if (category == null)
        {
            // The constructor takes only some fields; the assignments below also set the total
            // ages, region and sort, so new and edited categories end up the same.
            category = new Category(ShortName, Name, Gender, BornSince, BornTo, PrintByYears, relayCategory);
            Context.Value.Categories.Add(category);
        }

        // Edits go straight into the loaded Category object, which the rest of the program sees at
        // once.
        category.ShortName = ShortName;
        category.Name = Name;
        category.Gender = Gender;
        category.BornSince = BornSince;
        category.BornTo = BornTo;
        category.TotalAgeFrom = TotalAgeFrom;
        category.TotalAgeTo = TotalAgeTo;
        category.PrintByYears = PrintByYears;
        category.Region = Region;
        category.RelayCategory = relayCategory;
        category.ResultsSortType = ResultsSortType;
    }
}
