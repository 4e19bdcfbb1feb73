/*
 * Supplies the texts of the printouts: Localization holds Czech default captions, grouped by
 * printout (entry card, event entries list, schedule, start list) followed by names of event
 * types, seeding kinds and heat kinds, each one settable so it can be replaced.
 * LocalizationManager owns one Localization and builds composed labels from it and the model. A
 * heat label takes two calls in order: GetHeatNumberText formats the number, and GetHeatName puts
 * the heat kind's name in front of that text.
 */
namespace DataModel.Localizations;

/// <summary>
/// Texts of the printouts, in Czech (the program's language).
/// </summary>
public class Localization
{
    public string EntryCardBirthYear { get; set; } = "Ročník";
    public string EntryCardEntryTime { get; set; } = "Přihlášený čas";
    public string EntryCardFinishTime { get; set; } = "Výsledný čas";
    public string EntryCardHeat { get; set; } = "Rozplavba";
    public string EntryCardLane { get; set; } = "Dráha";
    public string EntryCardSign { get; set; } = "Podpis rozhodčího";
    public string EntryCardSplits { get; set; } = "Mezičasy";
    public string EntryCardTeam { get; set; } = "Oddíl";

    public string EventEntriesAccepted { get; set; } = "Přijat";
    public string EventEntriesBirthYear { get; set; } = "Ročník";
    public string EventEntriesCategory { get; set; } = "Kategorie";
    public string EventEntriesHeatLane { get; set; } = "Rozpl./dráha";
    public string EventEntriesName { get; set; } = "Příjmení a jméno";
    /// <summary>
    /// Like EventEntriesTitle, this text begins with a space, so it can be concatenated straight
    /// after another string without a separator.
    /// </summary>
    public string EventEntriesOutOfCompetition { get; set; } = " (mimo soutěž)";
    public string EventEntriesPosition { get; set; } = "Poř.";
    public string EventEntriesTeam { get; set; } = "Oddíl";
    public string EventEntriesTime { get; set; } = "Přihl. čas";
    public string EventEntriesTitle { get; set; } = " - přihlášky";

    public string ScheduleCategory { get; set; } = "Kategorie";
    public string ScheduleDiscipline { get; set; } = "Disciplína";
    public string ScheduleEventStartTime { get; set; } = "Začátek";
    public string ScheduleEventType { get; set; } = "Typ";
    public string ScheduleHeatsCount { get; set; } = "Rozplaveb";
    public string ScheduleReservesCount { get; set; } = "Náhradníků";
    public string ScheduleSeedingType { get; set; } = "Nasazení";
    /// <summary>
    /// This and ScheduleWarmUp end in a colon and a space, so a value written right after them is
    /// already separated.
    /// </summary>
    public string ScheduleSessionStart { get; set; } = "Začátek: ";
    public string ScheduleWarmUp { get; set; } = "Rozplavání: ";

    public string StartListBirthYear { get; set; } = "Ročník";
    public string StartListCategory { get; set; } = "Kat.";
    public string StartListLane { get; set; } = "Dráha";
    public string StartListName { get; set; } = "Příjmení a jméno";
    public string StartListRelayName { get; set; } = "Štafeta";
    public string StartListReserves { get; set; } = "Náhradníci";
    public string StartListTeam { get; set; } = "Oddíl";
    public string StartListTime { get; set; } = "Přihl. čas";

    public string EventTypeHeat { get; set; } = "Rozplavby";
    public string EventTypeSemifinal { get; set; } = "Semifinále";
    public string EventTypeFinal { get; set; } = "Finále";
    public string EventTypeQualify { get; set; } = "Kvalifikace";

    public string SeedingNormal { get; set; } = "Standardní";
    public string SeedingCircle { get; set; } = "Kruhové";

    public string HeatName { get; set; } = "Rozplavba";
    public string SemifinalName { get; set; } = "Semifinále";
    public string FinalName { get; set; } = "Finále";
}

/// <summary>
/// Names of events and heats in the program's language.
/// </summary>
public interface ILocalizationManager
{
    Localization Localization { get; }

    /// <summary>
    /// Short name of the event: distance and stroke, e.g. "100 m VZ".
    /// </summary>
    string GetEventShortNameLocalized(Event evt);

    /// <summary>
    /// Number of the heat as shown: heats by number, finals by letter (1 is "A").
    /// </summary>
    string GetHeatNumberText(EventType eventType, int heatNumber);

    string GetHeatName(EventType eventType, string heatNumberText);
}

public class LocalizationManager : ILocalizationManager
{
    /// <summary>
    /// Created with the defaults when the manager is built; setting its properties changes the
    /// texts this manager returns.
    /// </summary>
    public Localization Localization { get; } = new();

    /// <summary>
    /// Joins the distance name and the stroke short name with one space; an empty short name leaves
    /// a trailing space.
    /// </summary>
    public string GetEventShortNameLocalized(Event evt) => $"{evt.Distance.Name} {evt.Stroke.ShortName}";

    public string GetHeatNumberText(EventType eventType, int heatNumber)
    {
        // Letters are used only for finals and semifinals numbered 1 to 26: Final 3 gives 'A'+2 =
        // "C" and 26 gives "Z", while 27, 0, or any heat or qualification event keeps the plain
        // number.
        return eventType is EventType.Final or EventType.Semifinal && heatNumber is >= 1 and <= 26
            ? ((char)('A' + heatNumber - 1)).ToString()
            : heatNumber.ToString();
    }

    public string GetHeatName(EventType eventType, string heatNumberText)
    {
        // Both qualification types fall to the default arm and are named as heats.
        var name = eventType switch
        {
            EventType.Final => Localization.FinalName,
            EventType.Semifinal => Localization.SemifinalName,
            _ => Localization.HeatName
        };
        return $"{name} {heatNumberText}";
    }
}
