/*
 * Turns the checked events into a start list and prints it. For each event, CreatePrint builds a
 * StartListEvent with its heats and reserves. GetEntry converts each entry by filling the
 * individual or relay fields first and then the fields they share. The three block flags are
 * bundled into BlockSettings, and the settings type decides whether CustomSettings replaces each
 * event's own settings.
 */
using DataModel.Data;
using DataModel.Pdf;
using DataModel.Pdf.Base;
using SwimMeetManager.Views.Wpf.ViewModels.Base;
using SwimMeetManager.Views.Wpf.Enums;
using DataModel;

namespace SwimMeetManager.Views.Wpf.ViewModels.Printing;

/// <summary>
/// Print options for the start list of the chosen events: each event's own print settings, or the
/// custom ones chosen on the screen, and which heats of events seeded in blocks.
/// </summary>
public class SeedingViewModel : EventsPrintViewModel
{
    #region Bindings

    public string Title
    {
        get => GetValue(() => Title);
        set => SetValue(() => Title, value);
    }

    public PrintSettingsType SettingsType
    {
        get => GetValue(() => SettingsType);
        set => SetValue(() => SettingsType, value);
    }

    /// <summary>
    /// The three block flags travel together to PdfSeeding as one BlockSettings, in the order fast,
    /// slow, none.
    /// </summary>
    public bool PrintFastBlocks
    {
        get => GetValue(() => PrintFastBlocks);
        set => SetValue(() => PrintFastBlocks, value);
    }

    public bool PrintSlowBlocks
    {
        get => GetValue(() => PrintSlowBlocks);
        set => SetValue(() => PrintSlowBlocks, value);
    }

    public bool PrintNoBlocks
    {
        get => GetValue(() => PrintNoBlocks);
        set => SetValue(() => PrintNoBlocks, value);
    }

    /// <summary>
    /// The options used for every event when SettingsType is Custom.
    /// </summary>
    public EventPrintSeedingSettings CustomSettings { get; } = new();

    #endregion
    protected override PdfPrintBase CreatePrint()
    {
        var startList = new StartList();

        // GetCheckedEvents keeps only the events checked on the screen. When none are checked,
        // PdfSeeding gets an empty StartList.
        foreach (var evt in GetCheckedEvents(Events))
        {
            var startListEvent = new StartListEvent(evt, evt.ToString());

            foreach (var heat in evt.GetHeats())
            {
                var startListHeat = new StartListHeat(heat);

                // Entries that are not accepted are left out of the heat, and LineNumber orders
                // the rest by lane; lanes 3, 1, 2 are printed as 1, 2, 3.
                startListHeat.Entries.AddRange(heat.GetEntries().Where(e => e.IsAccepted).OrderBy(e => e.LineNumber).Select(GetEntry));
                startListEvent.Heats.Add(startListHeat);
            }

            // Reserves keep the order GetReserves returns. They have no heat, so GetEntry gives
            // them an empty heat and an empty lane.
            startListEvent.Reserves.AddRange(evt.GetReserves().Select(GetEntry));
            startList.Events.Add(startListEvent);
        }

        var blocks = new BlockSettings(PrintFastBlocks, PrintSlowBlocks, PrintNoBlocks);

        // The comparison turns the settings type into the flag PdfSeeding takes for using
        // CustomSettings.
        return new PdfSeeding(startList, PageSetting, CustomSettings, Title, SettingsType == PrintSettingsType.Custom, blocks);
    }

    /// <summary>
    /// An entry's line of the start list; a reserve has neither heat nor lane.
    /// </summary>
    private static StartListEntry GetEntry(EntryBase entry)
    {
        // Only individual and relay entries are handled; any other EntryBase throws
        // NotSupportedException with the name of its type.
        StartListEntry item = entry switch
        {
            EntryIndividual individual => new StartListIndividualEntry { BirthYear = individual.Competitor.BirthYear.ToString() },
            EntryRelay relay => GetRelayEntry(relay),
            _ => throw new NotSupportedException(entry.GetType().Name)
        };

        // Heat and Lane become empty strings, not null, when there is no heat. Every text field of
        // the line is therefore set.
        item.Heat = entry.Heat?.HeatNumberText ?? string.Empty;
        item.Lane = entry.Heat is null ? string.Empty : entry.LineNumber.ToString();
        item.EntryName = entry.EntryName;
        item.EntryTime = entry.EntryTime.ToString();
        item.Category = entry.GetCategoriesShortText();
        item.ClubName = entry.Club.FullName;
        item.ClubShortName = entry.Club.ShortName;

        return item;
    }

    private static StartListRelayEntry GetRelayEntry(EntryRelay relay)
    {
        var item = new StartListRelayEntry();

        // Each team member becomes one line with full name and birth year, in the relay's own
        // order.
        item.Competitors.AddRange(relay.Competitors.Select(c => new StartListRelayCompetitor { FullName = c.FullName, BirthYear = c.BirthYear.ToString() }));

        return item;
    }
}
