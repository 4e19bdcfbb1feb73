/*
 * Load fills the category and event check lists from the DataContext and copies the loaded
 * settings, or defaults, into bindable properties. Save, hooked to RequestClose, copies them back
 * into the same settings object, or into a new one appended to the list given to Load. Checked
 * list items are turned back into DataContext objects by Id, so Load must run before Save can be
 * raised.
 */
using DataModel;
using SwimMeetManager.Views.Wpf.ViewModels.Event;

namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// Edits a definition of club points (a new one when none is loaded), as ClubPointsManager reads it: name, gender, the
/// kind of points, the limits of clubs and of competitors per event, the jackpot, and the categories and events that
/// count (all events, or the checked ones). OK writes it back into the list of definitions.
/// </summary>
public class ClubPointsViewModel : ViewModelBase
{
    private Core.Data.Lazy<DataContext> Context { get; } = new();
    /// <summary>
    /// Null until Load gets an existing definition; Save then creates one.
    /// </summary>
    private PointsClubSettings? settings;
    /// <summary>
    /// The list a new definition is appended to; Load sets it and Save needs it.
    /// </summary>
    private IList<PointsClubSettings>? definitions;

    public ClubPointsViewModel()
    {
        RequestClose += Save;
    }

    public ObservableCollection<ListItem<PointsType>> PointsTypes { get; } =
    [
        new(DataModel.PointsType.Fina, "Body FINA"),
        new(DataModel.PointsType.Position, "Body za umístění"),
        new(DataModel.PointsType.Category, "Body za umístění v kategorii"),
        new(DataModel.PointsType.Masters, "Body Masters")
    ];

    public ObservableCollection<CategoryItemViewModel> Categories { get; } = [];

    public ObservableCollection<EventItemViewModel> Events { get; } = [];

    [Required(ErrorMessage = "Pole je povinné")]
    public string Name { get => GetValue(() => Name); set => SetValue(() => Name, value); }

    public Gender Gender { get => GetValue(() => Gender); set => SetValue(() => Gender, value); }

    public ListItem<PointsType>? PointsType { get => GetValue(() => PointsType); set => SetValue(() => PointsType, value); }

    [Range(0, 9999, ErrorMessage = "Hodnota musí být v rozmezí 0 - 9999")]
    public int ClubsLimit { get => GetValue(() => ClubsLimit); set => SetValue(() => ClubsLimit, value); }

    [Range(0, 9999, ErrorMessage = "Hodnota musí být v rozmezí 0 - 9999")]
    public int EventCompetitorsLimit { get => GetValue(() => EventCompetitorsLimit); set => SetValue(() => EventCompetitorsLimit, value); }

    public bool UseJackpot { get => GetValue(() => UseJackpot); set => SetValue(() => UseJackpot, value); }

    public bool AllEvents { get => GetValue(() => AllEvents); set => SetValue(() => AllEvents, value); }

    public void Load(PointsClubSettings? settings, IList<PointsClubSettings> definitions)
    {
        this.settings = settings;
        this.definitions = definitions;
        var context = Context.Value;
        Categories.Clear();
        foreach (var category in context.Categories)
        {
            // A category starts checked only when the settings already hold one with the same Id;
            // with no settings nothing is checked.
            Categories.Add(new CategoryItemViewModel(category.Id, category.ShortName, category.Name, category.Gender, string.Empty, category.Region)
            {
                Checked = settings?.Categories.Any(c => c.Id == category.Id) ?? false
            });
        }

        Events.Clear();
        // Events numbered 0 or below are left out of the list, so they cannot be checked here.
        foreach (var evt in context.Events.GetEventsSorted().Where(e => e.EventNumber > 0))
        {
            // The shown name joins number and name, so event 4 named "100 m" becomes "4. 100 m".
            Events.Add(new EventItemViewModel(evt.Id, evt.Session.Id, evt.Session.Name, evt.Order, $"{evt.EventNumber}. {evt.Name}")
            {
                IsChecked = settings?.Events.Any(e => e.Id == evt.Id) ?? false
            });
        }

        Name = settings?.Name ?? string.Empty;
        Gender = settings?.Gender ?? Gender.Mix;
        // The stored type must be one of the four PointsTypes items, since First needs a match; a
        // new definition starts at Fina.
        PointsType = PointsTypes.First(p => p.Id == (settings?.PointsType ?? DataModel.PointsType.Fina));
        ClubsLimit = settings?.ClubsLimit ?? 0;
        EventCompetitorsLimit = settings?.EventCompetitorsLimit ?? 0;
        UseJackpot = settings?.UseJackpot ?? false;
        // A new definition counts all events by default.
        AllEvents = settings?.AllEvents ?? true;
        OnValidate(nameof(Name));
    }

    private void Save()
    {
        var context = Context.Value;
        if (settings == null)
        {
            settings = new PointsClubSettings();
            definitions!.Add(settings);
        }

        settings.Name = Name;
        settings.Gender = Gender;
        settings.PointsType = PointsType?.Id ?? DataModel.PointsType.Fina;
        settings.ClubsLimit = ClubsLimit;
        settings.EventCompetitorsLimit = EventCompetitorsLimit;
        settings.UseJackpot = UseJackpot;
        settings.AllEvents = AllEvents;
        // Both lists are rebuilt from the checked items in list order and replace the earlier
        // ones; unchecked items drop out.
        settings.Categories = [.. Categories.Where(c => c.Checked).Select(c => context.Categories.Find(c.Id)!)];
        settings.Events = [.. Events.Where(e => e.IsChecked).Select(e => context.Events.Find(e.Id)!)];
    }
}
