/*
 * Load fills the heat and lane choices from the entry's event and the competition, then copies the
 * entry's values into bindable properties. Save, hooked to RequestClose, writes time, heat, lane
 * and flags back onto the same entry. Load must run first, as Save dereferences the stored entry
 * and has no path for creating one.
 */
using DataModel;

namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// Edits an entry (individual or relay) of an event: its entry time, its heat and lane, and whether it is withdrawn,
/// out of competition or late. The entry's name and club are shown. OK writes it back.
/// </summary>
public class EntryViewModel : ViewModelBase
{
    private Core.Data.Lazy<DataContext> Context { get; } = new();
    private EntryBase? entry;

    public EntryViewModel()
    {
        RequestClose += Save;
    }

    /// <summary>
    /// The event's heats; the first item (id 0) is "no heat".
    /// </summary>
    public ObservableCollection<ListItem<long>> Heats { get; } = [];

    public ObservableCollection<int> Lanes { get; } = [];

    public string EntryName { get => GetValue(() => EntryName); set => SetValue(() => EntryName, value); }

    public string ClubName { get => GetValue(() => ClubName); set => SetValue(() => ClubName, value); }

    public string EventName { get => GetValue(() => EventName); set => SetValue(() => EventName, value); }

    [CustomValidation(typeof(EditorValidation), nameof(EditorValidation.ValidateSwimTime))]
    public string EntryTime { get => GetValue(() => EntryTime); set => SetValue(() => EntryTime, value); }

    public ListItem<long>? Heat { get => GetValue(() => Heat); set => SetValue(() => Heat, value); }

    public int Lane { get => GetValue(() => Lane); set => SetValue(() => Lane, value); }

    public bool Withdrawn { get => GetValue(() => Withdrawn); set => SetValue(() => Withdrawn, value); }

    public bool OutOfCompetition { get => GetValue(() => OutOfCompetition); set => SetValue(() => OutOfCompetition, value); }

    public bool LateEntry { get => GetValue(() => LateEntry); set => SetValue(() => LateEntry, value); }

    public void Load(EntryBase entry)
    {
        this.entry = entry;
        var competition = Context.Value.Competition;
        Heats.Clear();
        // The placeholder with Id 0 comes first; Save turns Id 0 into no heat.
        Heats.Add(new ListItem<long>(0, "(bez rozplavby)"));
        foreach (var heat in entry.Event.GetHeats())
        {
            Heats.Add(new ListItem<long>(heat.Id, heat.Name));
        }

        Lanes.Clear();
        for (var lane = competition.FirstLine; lane < competition.FirstLine + competition.Lines; lane++)
        {
            Lanes.Add(lane);
        }

        EntryName = entry.EntryName;
        ClubName = entry.Club?.ShortName ?? string.Empty;
        EventName = entry.Event.Name;
        // A time of zero or less shows as empty text, which ValidateSwimTime accepts; other times
        // are formatted to the competition's accuracy.
        EntryTime = entry.EntryTime.Time > 0 ? entry.EntryTime.ToString(competition.TimeAccuracy) : string.Empty;
        // An entry without a heat selects the placeholder; First needs the entry's heat to be one
        // of the event's heats.
        Heat = Heats.First(h => h.Id == (entry.Heat?.Id ?? 0));
        Lane = entry.LineNumber;
        Withdrawn = entry.Withdrawn;
        OutOfCompetition = entry.OutOfCompetition;
        LateEntry = entry.LateEntry;
    }

    private void Save()
    {
        var heatId = Heat?.Id ?? 0;
        entry!.EntryTime = new TimePeriod(EntryTime);
        entry.Heat = heatId > 0 ? Context.Value.Heats.Find(heatId) : null;
        // The lane is kept only with a heat; an entry in no heat gets lane 0 whatever was
        // selected.
        entry.LineNumber = entry.Heat != null ? Lane : 0;
        entry.Withdrawn = Withdrawn;
        entry.OutOfCompetition = OutOfCompetition;
        entry.LateEntry = LateEntry;
    }
}
