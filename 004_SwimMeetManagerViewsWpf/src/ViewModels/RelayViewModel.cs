using DataModel;

namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// Enters a relay team into a relay event, or edits one: the club, the team's name, its swimmers (competitors of the
/// club, at most one per leg of the distance), the entry time, out of competition and late entry. OK writes it back
/// into the DataContext.
/// </summary>
public class RelayViewModel : ViewModelBase
{
    private Core.Data.Lazy<DataContext> Context { get; } = new();
    private DataModel.Event? swimEvent;
    private EntryRelay? relay;

    public RelayViewModel()
    {
        RequestClose += Save;
    }

    public ObservableCollection<ListItem<long>> Clubs { get; } = [];

    public ObservableCollection<RelayCompetitorViewModel> Competitors { get; } = [];

    public string EventName { get => GetValue(() => EventName); set => SetValue(() => EventName, value); }

    /// <summary>
    /// Choosing the club lists its competitors of the event's gender.
    /// </summary>
    [Required(ErrorMessage = "Pole je povinné")]
    public ListItem<long>? Club
    {
        get => GetValue(() => Club);
        set
        {
            SetValue(() => Club, value);
            LoadCompetitors();
        }
    }

    /// <summary>
    /// The club of a relay is fixed when it is entered.
    /// </summary>
    public bool CanChangeClub { get => GetValue(() => CanChangeClub); set => SetValue(() => CanChangeClub, value); }

    public string Name { get => GetValue(() => Name); set => SetValue(() => Name, value); }

    [CustomValidation(typeof(EditorValidation), nameof(EditorValidation.ValidateSwimTime))]
    public string EntryTime { get => GetValue(() => EntryTime); set => SetValue(() => EntryTime, value); }

    public bool OutOfCompetition { get => GetValue(() => OutOfCompetition); set => SetValue(() => OutOfCompetition, value); }

    public bool LateEntry { get => GetValue(() => LateEntry); set => SetValue(() => LateEntry, value); }

    /// <summary>
    /// No more swimmers than legs.
    /// </summary>
    public override bool IsValid => base.IsValid && Competitors.Count(c => c.IsChecked) <= (swimEvent?.Distance.SectionCount ?? 0);

    public void Load(DataModel.Event swimEvent, EntryRelay? relay)
    {
        this.swimEvent = swimEvent;
        this.relay = relay;
        Clubs.Clear();
        foreach (var club in Context.Value.Clubs.OrderBy(c => c.ShortName))
        {
            Clubs.Add(new ListItem<long>(club.Id, club.ShortName));
        }

        EventName = swimEvent.Name;
        Name = relay?.Name ?? string.Empty;
        EntryTime = relay?.EntryTime.Time > 0 ? relay.EntryTime.ToString(Context.Value.Competition.TimeAccuracy) : string.Empty;
        OutOfCompetition = relay?.OutOfCompetition ?? false;
        LateEntry = relay?.LateEntry ?? false;
        Club = Clubs.FirstOrDefault(c => c.Id == relay?.Club.Id);
        CanChangeClub = relay == null;
        OnValidate(nameof(Club));
    }

    private void LoadCompetitors()
    {
        Competitors.Clear();
        if (swimEvent == null || Club == null)
        {
            return;
        }

        foreach (var competitor in Context.Value.Competitors
                     .Where(c => c.Club?.Id == Club.Id && (swimEvent.Gender == Gender.Mix || c.Gender == swimEvent.Gender))
                     .OrderBy(c => c.FullName))
        {
            var item = new RelayCompetitorViewModel(competitor.Id, $"{competitor.FullName} ({competitor.BirthYear})")
            {
                IsChecked = relay?.Club.Id == Club.Id && relay.Competitors.Any(c => c.Id == competitor.Id)
            };
            item.PropertyChanged += (_, _) => RaiseIsValidChanged();
            Competitors.Add(item);
        }

        RaiseIsValidChanged();
    }

    private void Save()
    {
        var context = Context.Value;
        var club = context.Clubs.Find(Club!.Id)!;
        Competitor[] competitors = [.. Competitors.Where(c => c.IsChecked).Select(c => context.Competitors.Find(c.Id)!)];
        if (relay == null)
        {
            relay = new EntryRelay(new TimePeriod(EntryTime), swimEvent!, OutOfCompetition, Name, club, competitors);
            context.RelayEntries.Add(relay);
        }

        relay.Name = Name ?? string.Empty;
        relay.Competitors = competitors;
        relay.EntryTime = new TimePeriod(EntryTime);
        relay.OutOfCompetition = OutOfCompetition;
        relay.LateEntry = LateEntry;
    }
}

/// <summary>
/// A competitor of the relay's club, checked when swimming in the team.
/// </summary>
public class RelayCompetitorViewModel(long id, string name) : PropertyChangedNotification
{
    public long Id { get; } = id;

    public string Name { get; } = name;

    public bool IsChecked { get => GetValue(() => IsChecked); set => SetValue(() => IsChecked, value); }
}
