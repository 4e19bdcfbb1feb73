/*
 * Load builds the competitor choices from the context, preselects the edited entry's competitor
 * and copies its time and flags. Save, hooked to RequestClose, resolves the chosen competitor by
 * Id and writes back, creating the entry and adding it to IndividualEntries when Load received
 * none.
 */
using DataModel;
using DataModel.Extensions;

namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// Enters a competitor into an individual event, or edits such an entry: the competitor (those of the event's gender
/// and categories who are not entered yet), the entry time, out of competition and late entry. OK writes it back into
/// the DataContext.
/// </summary>
public class EventEntryViewModel : ViewModelBase
{
    private Core.Data.Lazy<DataContext> Context { get; } = new();
    private DataModel.Event? swimEvent;
    private EntryIndividual? entry;

    public EventEntryViewModel()
    {
        RequestClose += Save;
    }

    public ObservableCollection<ListItem<long>> Competitors { get; } = [];

    public string EventName { get => GetValue(() => EventName); set => SetValue(() => EventName, value); }

    [Required(ErrorMessage = "Pole je povinné")]
    public ListItem<long>? Competitor { get => GetValue(() => Competitor); set => SetValue(() => Competitor, value); }

    [CustomValidation(typeof(EditorValidation), nameof(EditorValidation.ValidateSwimTime))]
    public string EntryTime { get => GetValue(() => EntryTime); set => SetValue(() => EntryTime, value); }

    public bool OutOfCompetition { get => GetValue(() => OutOfCompetition); set => SetValue(() => OutOfCompetition, value); }

    public bool LateEntry { get => GetValue(() => LateEntry); set => SetValue(() => LateEntry, value); }

    public void Load(DataModel.Event swimEvent, EntryIndividual? entry)
    {
        this.swimEvent = swimEvent;
        this.entry = entry;
        Competitors.Clear();
        // The edited entry's own competitor is always listed, even though HasEntry would exclude
        // them. Any other needs a matching gender (any gender for a Mix event), CanEntry for the
        // event's categories and no entry in it yet.
        foreach (var competitor in Context.Value.Competitors
                     .Where(c => c.Id == entry?.Competitor.Id
                                 || ((swimEvent.Gender == Gender.Mix || c.Gender == swimEvent.Gender)
                                     && c.CanEntry(swimEvent.Categories) && !c.HasEntry(swimEvent.Id)))
                     .OrderBy(c => c.FullName))
        {
            // Shown as full name, then birth year and club short name in brackets.
            Competitors.Add(new ListItem<long>(competitor.Id, $"{competitor.FullName} ({competitor.BirthYear}, {competitor.Club?.ShortName})"));
        }

        EventName = swimEvent.Name;
        // For a new entry no competitor matches, so Competitor starts null and its Required rule
        // fails until one is picked.
        Competitor = Competitors.FirstOrDefault(c => c.Id == entry?.Competitor.Id);
        // With no entry the comparison is false, giving empty text.
        EntryTime = entry?.EntryTime.Time > 0 ? entry.EntryTime.ToString(Context.Value.Competition.TimeAccuracy) : string.Empty;
        OutOfCompetition = entry?.OutOfCompetition ?? false;
        LateEntry = entry?.LateEntry ?? false;
        OnValidate(nameof(Competitor));
    }

    private void Save()
    {
        var competitor = Context.Value.Competitors.Find(Competitor!.Id)!;
        if (entry == null)
        {
            entry = new EntryIndividual(new TimePeriod(EntryTime), swimEvent!, OutOfCompetition, competitor);
            Context.Value.IndividualEntries.Add(entry);
        }

        // Assigned for a new entry too; for an existing one this lets the entry move to another
        // competitor.
        entry.Competitor = competitor;
        entry.EntryTime = new TimePeriod(EntryTime);
        entry.OutOfCompetition = OutOfCompetition;
        entry.LateEntry = LateEntry;
    }
}
