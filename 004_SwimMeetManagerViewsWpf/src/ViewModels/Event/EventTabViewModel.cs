/*
 * Backs the event-editing tab: it holds the lookup collections and the edited event's fields,
 * stored through the base class's GetValue/SetValue. Two ListCollectionViews wrap Events and
 * Categories, and setting Gender or Distance reassigns their Filter predicates so the views
 * re-evaluate against the new selection. Setting Gender, Stroke, Distance, EventType or
 * AutoEventName calls SetEventName, which rebuilds EventName from distance, stroke, gender and
 * type while AutoEventName is on. EventParent is required only for non-heat events, a rule checked
 * by ValidateEventParent and re-triggered from the EventType setter.
 */
using System.Collections.ObjectModel;
using System.ComponentModel.DataAnnotations;
using System.Linq.Expressions;
using System.Windows.Data;
using SwimMeetManager.Core.Extensions;
using SwimMeetManager.Views.Wpf.Enums;
using SwimMeetManager.Views.Wpf.ViewModels.Base;

namespace SwimMeetManager.Views.Wpf.ViewModels.Event;

public class EventTabViewModel : PropertyChangedNotification
{
    public ObservableCollection<SessionsItemViewModel> Sessions { get; } = [];
    public ObservableCollection<ListItem<long>> Strokes { get; } = [];
    public ObservableCollection<DistanceListItem> Distances { get; } = [];
    public ObservableCollection<EventParentItemViewModel> Events { get; } = [];
    public ObservableCollection<ResultsGroupingItemViewModel> ResultsGroupings { get; } = [];
    public ObservableCollection<CategoryItemViewModel> Categories { get; } = [];
    public Gender GenderMale { get; } = Gender.Male;
    /// <summary>
    /// The leading space in each gender and type suffix is the separator, because GetEventName
    /// concatenates them directly after Stroke.Title.
    /// </summary>
    public string GenderMaleName { get; } = " Muži";
    public Gender GenderFemale { get; } = Gender.Female;
    public string GenderFemaleName { get; } = " Ženy";
    public Gender GenderMix { get; } = Gender.Mix;
    public string GenderMixName { get; } = " Mix";
    public string SemifinalName { get; } = " Semifinále";
    public string FinalName { get; } = " Finále";

    public EventTabViewModel()
    {
        EventsSource = new ListCollectionView(Events);
        EventsSource.Filter = FilterEvents;
        // Grouping by SessionName shows the candidate parent events under their session headings.
        EventsSource.GroupDescriptions.Add(new PropertyGroupDescription(nameof(EventParentItemViewModel.SessionName)));

        CategoriesSource = new(Categories);
        CategoriesSource.Filter = FilterCategories;

        // The command parameter is ignored; the command flips the currently selected category and
        // does nothing when none is selected.
        CheckCategoryCommand = new(s =>
        {
            if (SelectedCategory is not null)
                SelectedCategory.Checked = !SelectedCategory.Checked;
        });
    }

    public RelayCommand CheckCategoryCommand { get; }

    #region Properties

    public ListCollectionView EventsSource { get; }
    public ListCollectionView CategoriesSource { get; }

    public int EventNumber
    {
        get => GetValue<int>(() => EventNumber);
        set => SetValue<int>(() => EventNumber, value);
    }

    [Required(ErrorMessage = "Pole je povinné")]
    public string? EventName
    {
        get => GetValue<string?>(() => EventName);
        set => SetValue<string?>(() => EventName, value);
    }

    /// <summary>
    /// Switching this on rebuilds EventName at once, provided distance and stroke are set;
    /// switching it off leaves the current name as it is.
    /// </summary>
    public bool AutoEventName
    {
        get => GetValue<bool>(() => AutoEventName);
        set
        {
            SetValue<bool>(() => AutoEventName, value);
            SetEventName();
        }
    }

    public SessionsItemViewModel? Session
    {
        get => GetValue<SessionsItemViewModel>(() => Session);
        set => SetValue<SessionsItemViewModel>(() => Session, value);
    }

    public Gender Gender
    {
        get => GetValue<Gender>(() => Gender);
        set
        {
            SetValue<Gender>(() => Gender, value);
            SetEventName();
            // The predicates read Gender, which the views do not observe, so reassigning Filter is
            // what makes both views re-run them with the new value.
            EventsSource.Filter = FilterEvents;
            CategoriesSource.Filter = FilterCategories;
        }
    }

    public ListItem<long>? Stroke
    {
        get => GetValue<ListItem<long>?>(() => Stroke);
        set
        {
            SetValue<ListItem<long>?>(() => Stroke, value);
            SetEventName();
        }
    }

    public DistanceListItem? Distance
    {
        get => GetValue<DistanceListItem?>(() => Distance);
        set
        {
            SetValue<DistanceListItem?>(() => Distance, value);
            SetEventName();
            // Distance feeds only the events filter, through RelayCount; categories do not depend
            // on it.
            EventsSource.Filter = FilterEvents;
        }
    }

    public SeedingType Seeding
    {
        get => GetValue<SeedingType>(() => Seeding);
        set
        {
            // Blocks is coerced to Normal before storing, so Seeding never holds Blocks and
            // BlocksEnabled below is always set to false.
            if (value == SeedingType.Blocks)
                value = SeedingType.Normal;

            SetValue<SeedingType>(() => Seeding, value);

            FinaHeatsCountVisible = Seeding == SeedingType.Fina;
            BlocksEnabled = Seeding == SeedingType.Blocks;
        }
    }

    public bool BlocksEnabled
    {
        get => GetValue<bool>(() => BlocksEnabled);
        set => SetValue<bool>(() => BlocksEnabled, value);
    }

    public int FinaHeatsCount
    {
        get => GetValue<int>(() => FinaHeatsCount);
        set => SetValue<int>(() => FinaHeatsCount, value);
    }

    public int FinalBlockHeatsCount
    {
        get => GetValue<int>(() => FinalBlockHeatsCount);
        set => SetValue<int>(() => FinalBlockHeatsCount, value);
    }

    public EventType EventType
    {
        get => GetValue<EventType>(() => EventType);
        set
        {
            SetValue<EventType>(() => EventType, value);
            // Heats take no parent event, so the parent picker is shown for every other type.
            EventsVisible = EventType != EventType.Heat;
            SetEventName();
            // EventParent's validity depends on EventType, so the parent field is re-validated
            // whenever the type changes.
            OnValidate(nameof(EventParent));
        }
    }

    [CustomValidation(typeof(EventTabViewModel), nameof(ValidateEventParent), ErrorMessage = "Pole je povinné")]
    public EventParentItemViewModel? EventParent
    {
        get => GetValue<EventParentItemViewModel?>(() => EventParent);
        set => SetValue<EventParentItemViewModel?>(() => EventParent, value);
    }

    public ResultsGroupingItemViewModel? ResultsGrouping
    {
        get => GetValue<ResultsGroupingItemViewModel?>(() => ResultsGrouping);
        set => SetValue<ResultsGroupingItemViewModel?>(() => ResultsGrouping, value);
    }

    public bool EventsVisible
    {
        get => GetValue<bool>(() => EventsVisible);
        set => SetValue<bool>(() => EventsVisible, value);
    }

    public bool FinaHeatsCountVisible
    {
        get => GetValue<bool>(() => FinaHeatsCountVisible);
        set => SetValue<bool>(() => FinaHeatsCountVisible, value);
    }

    public CategoryItemViewModel? SelectedCategory
    {
        get => GetValue<CategoryItemViewModel?>(() => SelectedCategory);
        set => SetValue<CategoryItemViewModel?>(() => SelectedCategory, value);
    }

    public bool CheckAllCategories
    {
        get => GetValue<bool>(() => CheckAllCategories);
        set
        {
            SetValue<bool>(() => CheckAllCategories, value);
            // This sets every category, including those currently hidden by the gender filter in
            // CategoriesSource.
            Categories.ForEach(c => c.Checked = value);
        }
    }

    #endregion Properties

    private void SetEventName()
    {
        // If AutoEventName is off or distance or stroke is missing, EventName is left untouched
        // rather than cleared.
        if (AutoEventName && Distance is not null && Stroke is not null)
            EventName = GetEventName();
    }

    private string GetEventName()
    {
        var name = "";
        // Example: Distance "50 m", Stroke "Freestyle", Female and Final give "50 m Freestyle Ženy
        // Finále"; if either distance or stroke is missing, the result is the empty string.
        if (Distance is not null && Stroke is not null)
            name = $"{Distance.Title} {Stroke.Title}{GetGenderName(Gender)}{GetTypeName(EventType)}";

        return name;
    }

    private string GetGenderName(Gender gender)
    {
        // Any value other than Male or Female, including Mix, gets the Mix suffix.
        return gender switch
        {
            Gender.Male => GenderMaleName,
            Gender.Female => GenderFemaleName,
            _ => GenderMixName,
        };
    }

    private string GetTypeName(EventType type)
    {
        // Heats and any other types add no suffix.
        return type switch
        {
            EventType.Semifinal => SemifinalName,
            EventType.Final => FinalName,
            _ => string.Empty,
        };
    }

    private bool FilterEvents(object item)
    {
        // The cast relies on this predicate being attached only to the view over Events.
        var eventItem = (EventParentItemViewModel)item;
        // Mix admits events of every gender. RelayCount must match the selected distance, and with
        // no Distance the comparison with null is false, so the list is empty. Example: Male with
        // a distance of RelayCount 4 shows only male events with RelayCount 4.
        return (Gender == Gender.Mix || eventItem.Gender == Gender) && eventItem.RelayCount == Distance?.RelayCount;
    }

    private bool FilterCategories(object item)
    {
        var categoryItem = (CategoryItemViewModel)item;
        return Gender == Gender.Mix || categoryItem.Gender == Gender;
    }

    /// <summary>
    /// This uses ordinal comparison against the name that would be generated now; with distance or
    /// stroke missing the generated name is "", so only an empty string matches and null does not.
    /// </summary>
    public bool IsAutoEventName(string? eventName)
    {
        var autoName = GetEventName();
        return string.Equals(eventName, autoName);
    }

    public static ValidationResult ValidateEventParent(EventParentItemViewModel? eventParent, ValidationContext context)
    {
        // The error is returned only for a non-heat event with no parent. ValidationResult.Success
        // is null, which the validator treats as success, hence the null-forgiving operator.
        if (((EventTabViewModel)context.ObjectInstance).EventType != EventType.Heat && eventParent is null)
            return new ValidationResult("Pole je povinné");
        else
            return ValidationResult.Success!;
    }
}
