/*
 * Load fills the category and event check lists from the DataContext, leaving relay events out,
 * and copies the settings, or defaults, into bindable properties. Save, hooked to RequestClose,
 * copies them back into the same settings object or a new one appended to the list given to Load,
 * resolving checked items to DataContext objects by Id. Load must run before Save.
 */
using DataModel;
using SwimMeetManager.Views.Wpf.ViewModels.Event;

namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// Edits the settings of an individual points ranking (a new one when none is loaded), as IndividualPointsManager
/// reads them: name, gender, which entries count (all, all finished, a number of events, or the sum of times), the
/// points they score, the limits of competitors and events, and the categories and events that count. OK writes it
/// back into the list of rankings.
/// </summary>
public class IndividualPointsViewModel : ViewModelBase
{
    private Core.Data.Lazy<DataContext> Context { get; } = new();
    /// <summary>
    /// Null until Load gets existing settings; Save then creates new ones and appends them to
    /// definitions.
    /// </summary>
    private PointsIndividualSettings? settings;
    private IList<PointsIndividualSettings>? definitions;

    public IndividualPointsViewModel()
    {
        RequestClose += Save;
    }

    public ObservableCollection<ListItem<IndividualPoints>> IndividualPointsTypes { get; } =
    [
        new(IndividualPoints.AllEntries, "Všechny starty"),
        new(IndividualPoints.AllFinishedEntries, "Všechny dokončené starty"),
        new(IndividualPoints.SpecificEventCount, "Daný počet nejlepších startů"),
        new(IndividualPoints.TimesSummary, "Součet časů")
    ];

    /// <summary>
    /// Only two point kinds are offered here, against four in the club points editor.
    /// </summary>
    public ObservableCollection<ListItem<PointsType>> PointsTypes { get; } =
    [
        new(PointsType.Fina, "Body FINA"),
        new(PointsType.Masters, "Body Masters")
    ];

    public ObservableCollection<CategoryItemViewModel> Categories { get; } = [];

    public ObservableCollection<EventItemViewModel> Events { get; } = [];

    [Required(ErrorMessage = "Pole je povinné")]
    public string Name { get => GetValue(() => Name); set => SetValue(() => Name, value); }

    public Gender Gender { get => GetValue(() => Gender); set => SetValue(() => Gender, value); }

    public ListItem<IndividualPoints>? IndividualPointsType { get => GetValue(() => IndividualPointsType); set => SetValue(() => IndividualPointsType, value); }

    public ListItem<PointsType>? IndividualScorePoints { get => GetValue(() => IndividualScorePoints); set => SetValue(() => IndividualScorePoints, value); }

    [Range(0, 9999, ErrorMessage = "Hodnota musí být v rozmezí 0 - 9999")]
    public int CompetitorsLimit { get => GetValue(() => CompetitorsLimit); set => SetValue(() => CompetitorsLimit, value); }

    [Range(0, 999, ErrorMessage = "Hodnota musí být v rozmezí 0 - 999")]
    public int EventsNumber { get => GetValue(() => EventsNumber); set => SetValue(() => EventsNumber, value); }

    public bool AllEvents { get => GetValue(() => AllEvents); set => SetValue(() => AllEvents, value); }

    public void Load(PointsIndividualSettings? settings, IList<PointsIndividualSettings> definitions)
    {
        this.settings = settings;
        this.definitions = definitions;
        var context = Context.Value;
        Categories.Clear();
        foreach (var category in context.Categories)
        {
            // Checked only when the settings already hold a category with the same Id; none are
            // checked for new settings.
            Categories.Add(new CategoryItemViewModel(category.Id, category.ShortName, category.Name, category.Gender, string.Empty, category.Region)
            {
                Checked = settings?.Categories.Any(c => c.Id == category.Id) ?? false
            });
        }

        Events.Clear();
        // Unnumbered events (EventNumber 0 or below) and relays are not offered.
        foreach (var evt in context.Events.GetEventsSorted().Where(e => e.EventNumber > 0 && !e.IsRelay))
        {
            Events.Add(new EventItemViewModel(evt.Id, evt.Session.Id, evt.Session.Name, evt.Order, $"{evt.EventNumber}. {evt.Name}")
            {
                IsChecked = settings?.Events.Any(e => e.Id == evt.Id) ?? false
            });
        }

        Name = settings?.Name ?? string.Empty;
        Gender = settings?.Gender ?? Gender.Mix;
        // The stored kind must be one of the four items, since First needs a match; new settings
        // start at AllEntries.
        IndividualPointsType = IndividualPointsTypes.First(p => p.Id == (settings?.IndividualPointsType ?? IndividualPoints.AllEntries));
        // FirstOrDefault with a fallback: a stored type other than Fina or Masters, say Position,
        // selects the first item, Fina, and Save then stores Fina.
        IndividualScorePoints = PointsTypes.FirstOrDefault(p => p.Id == (settings?.IndividualScorePoints ?? PointsType.Fina)) ?? PointsTypes[0];
        CompetitorsLimit = settings?.CompetitorsLimit ?? 0;
        // EventsNumber is kept and saved whichever kind is chosen; its range is 0 to 999.
        EventsNumber = settings?.EventsNumber ?? 0;
        AllEvents = settings?.AllEvents ?? true;
        // Name is validated after all fields are set; new settings start with an empty Name, which
        // the Required rule rejects.
        OnValidate(nameof(Name));
    }

    private void Save()
    {
        var context = Context.Value;
        if (settings == null)
        {
            settings = new PointsIndividualSettings();
            definitions!.Add(settings);
        }

        settings.Name = Name;
        settings.Gender = Gender;
        // A missing selection saves AllEntries and Fina.
        settings.IndividualPointsType = IndividualPointsType?.Id ?? IndividualPoints.AllEntries;
        settings.IndividualScorePoints = IndividualScorePoints?.Id ?? PointsType.Fina;
        settings.CompetitorsLimit = CompetitorsLimit;
        settings.EventsNumber = EventsNumber;
        settings.AllEvents = AllEvents;
        // Both lists are rebuilt from the checked items in list order and replace the stored ones;
        // Find must locate each Id in the context.
        settings.Categories = [.. Categories.Where(c => c.Checked).Select(c => context.Categories.Find(c.Id)!)];
        settings.Events = [.. Events.Where(e => e.IsChecked).Select(e => context.Events.Find(e.Id)!)];
    }
}
