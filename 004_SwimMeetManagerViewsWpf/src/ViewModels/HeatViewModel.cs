using DataModel;
using DataModel.Localizations;

namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// Edits a heat of an event (a new one when none is loaded): its name, number and number text, and its lanes, each
/// holding one of the event's accepted entries that are in this heat or in no heat yet. OK writes the heat back into
/// the DataContext and places the entries: an entry taken off a lane goes back among the reserves.
/// </summary>
public class HeatViewModel : ViewModelBase
{
    private Core.Data.Lazy<DataContext> Context { get; } = new();
    private DataModel.Event? swimEvent;
    private Heat? heat;

    public HeatViewModel()
    {
        RequestClose += Save;
    }

    /// <summary>
    /// The entries a lane can take; the first item (id 0) is an empty lane.
    /// </summary>
    public ObservableCollection<ListItem<long>> Entries { get; } = [];

    public ObservableCollection<HeatLaneViewModel> Lanes { get; } = [];

    /// <summary>
    /// The heat edited; after OK the heat written (a new one too).
    /// </summary>
    public Heat? Heat => heat;

    public string EventName { get => GetValue(() => EventName); set => SetValue(() => EventName, value); }

    [Required(ErrorMessage = "Pole je povinné")]
    public string Name { get => GetValue(() => Name); set => SetValue(() => Name, value); }

    [Range(1, 999, ErrorMessage = "Číslo musí být v rozmezí 1 - 999")]
    public int HeatNumber { get => GetValue(() => HeatNumber); set => SetValue(() => HeatNumber, value); }

    public string HeatNumberText { get => GetValue(() => HeatNumberText); set => SetValue(() => HeatNumberText, value); }

    /// <summary>
    /// An entry is on one lane at most.
    /// </summary>
    public override bool IsValid => base.IsValid && Lanes.Where(l => l.Entry?.Id > 0).GroupBy(l => l.Entry!.Id).All(g => g.Count() == 1);

    public void Load(DataModel.Event swimEvent, Heat? heat)
    {
        this.swimEvent = swimEvent;
        this.heat = heat;
        var context = Context.Value;
        var localization = new LocalizationManager();
        var heatNumber = heat?.HeatNumber ?? swimEvent.GetHeats().Select(h => h.HeatNumber).DefaultIfEmpty().Max() + 1;
        var heatNumberText = heat?.HeatNumberText ?? localization.GetHeatNumberText(swimEvent.EventType, heatNumber);

        Entries.Clear();
        Entries.Add(new ListItem<long>(0, string.Empty));
        var entries = swimEvent.GetEntries().Where(e => !e.Withdrawn && !e.Deregistrated && (e.Heat == null || e.Heat.Id == heat?.Id)).ToList();
        foreach (var entry in entries.OrderBy(e => e.EntryName))
        {
            Entries.Add(new ListItem<long>(entry.Id, $"{entry.EntryName} ({entry.Club?.ShortName}) {entry.EntryTime}"));
        }

        Lanes.Clear();
        for (var lane = context.Competition.FirstLine; lane < context.Competition.FirstLine + context.Competition.Lines; lane++)
        {
            var laneEntry = heat == null ? null : entries.FirstOrDefault(e => e.Heat?.Id == heat.Id && e.LineNumber == lane);
            var item = new HeatLaneViewModel(lane) { Entry = Entries.First(e => e.Id == (laneEntry?.Id ?? 0)) };
            item.PropertyChanged += (_, _) => RaiseIsValidChanged();
            Lanes.Add(item);
        }

        EventName = swimEvent.Name;
        HeatNumber = heatNumber;
        HeatNumberText = heatNumberText;
        Name = heat?.Name ?? localization.GetHeatName(swimEvent.EventType, heatNumberText);
        OnValidate(nameof(Name));
    }

    private void Save()
    {
        var context = Context.Value;
        if (heat == null)
        {
            heat = new Heat(Name, HeatNumber, HeatNumberText) { Event = swimEvent! };
            context.Heats.Add(heat);
        }

        heat.Name = Name;
        heat.HeatNumber = HeatNumber;
        heat.HeatNumberText = HeatNumberText;

        var entries = swimEvent!.GetEntries();
        foreach (var entry in entries.Where(e => e.Heat?.Id == heat.Id))
        {
            entry.Heat = null;
            entry.LineNumber = 0;
        }

        foreach (var lane in Lanes.Where(l => l.Entry?.Id > 0))
        {
            var entry = entries.First(e => e.Id == lane.Entry!.Id);
            entry.Heat = heat;
            entry.LineNumber = lane.Lane;
        }
    }
}

/// <summary>
/// One lane of a heat and the entry swimming in it.
/// </summary>
public class HeatLaneViewModel(int lane) : PropertyChangedNotification
{
    public int Lane { get; } = lane;

    public ListItem<long>? Entry { get => GetValue(() => Entry); set => SetValue(() => Entry, value); }
}
