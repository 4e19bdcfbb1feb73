using DataModel;

namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// Edits a pause in the schedule (a new one when none is loaded): the schedule takes an event numbered 0 as a pause
/// and prints only its name and start, which follows from the durations. A pause has a name, a session and a duration
/// in minutes; no categories, entries or heats. OK writes it back into the DataContext.
/// </summary>
public class PauseViewModel : ViewModelBase
{
    private Core.Data.Lazy<DataContext> Context { get; } = new();
    private Core.Data.Lazy<Settings> Settings { get; } = new();
    private DataModel.Event? pause;

    public PauseViewModel()
    {
        RequestClose += Save;
    }

    public ObservableCollection<SessionsItemViewModel> Sessions { get; } = [];

    [Required(ErrorMessage = "Pole je povinné")]
    public string Name { get => GetValue(() => Name); set => SetValue(() => Name, value); }

    [Required(ErrorMessage = "Pole je povinné")]
    public SessionsItemViewModel? Session { get => GetValue(() => Session); set => SetValue(() => Session, value); }

    [Range(1, 1440, ErrorMessage = "Hodnota musí být v rozmezí 1 - 1440 minut")]
    public int Duration { get => GetValue(() => Duration); set => SetValue(() => Duration, value); }

    /// <summary>
    /// A new pause may be given the session it is added to.
    /// </summary>
    public void Load(DataModel.Event? pause, DataModel.Session? session = null)
    {
        this.pause = pause;
        Sessions.Clear();
        foreach (var item in Context.Value.Sessions.OrderBy(s => s.Order))
        {
            Sessions.Add(new SessionsItemViewModel(item.Id, item.Order, item.Name));
        }

        Name = pause?.Name ?? "Přestávka";
        Session = Sessions.FirstOrDefault(s => s.Id == (pause?.Session ?? session)?.Id);
        Duration = pause?.Duration ?? 15;
        OnValidate(nameof(Session));
    }

    private void Save()
    {
        var context = Context.Value;
        if (pause == null)
        {
            // An event needs a distance and a stroke; a pause swims neither, so it takes the first ones of the settings.
            var settings = Settings.Value;
            pause = new DataModel.Event(IdentityGenerator.NextId(), Name, 0, [], Seeding.Normal, EventType.Heat, null,
                settings.Distances.First(d => !d.IsRelay), settings.Strokes.First(), Gender.Mix, LimitType.NoLimit, 0);
            context.Events.Add(pause);
        }

        pause.Name = Name;
        pause.Session = context.Sessions.Find(Session!.Id)!;
        pause.Duration = Duration;
    }
}
