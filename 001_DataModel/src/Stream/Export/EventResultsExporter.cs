/*
 * Writes every result of the given events to a semicolon-separated UTF-8 file, creating or
 * overwriting it. A header row comes first, then one row per result, walking each Results object,
 * its groups and each group's results in list order. The fixed cells of each row are added in the
 * same order as the header names, so a new column has to be added in both places.
 */
using System.Text;
using DataModel.Extensions;
using SwimMeetManager.Services;

namespace DataModel.Stream.Export;

public class EventResultsExporter
{
    public async Task ExportAsync(List<Results> resultsList, string targetFile)
    {
        const char ColumnSeparator = ';';

        using FileStream fs = new(targetFile, FileMode.Create, FileAccess.Write);
        using StreamWriter sw = new(fs, Encoding.UTF8);

        CsvRow header = new();
        header.Add("EventNumber");
        header.Add("EventName");
        header.Add("EventShortName");
        header.Add("CategoryShortName");
        header.Add("CategoryPosition");
        header.Add("CompetitorLastName");
        header.Add("CompetitorFirstName");
        header.Add("CompetitorRegistrationId");
        header.Add("CompetitorBirthYear");
        header.Add("CompetitorGender");
        header.Add("CompetitorClub");
        header.Add("SwimTime");
        header.Add("Points");
        header.Add("SwimDate");
        header.Add("EntryTime");
        header.Add("EventType");
        header.Add("Heat");
        header.Add("Lane");
        header.Add("DsqCode");
        header.Add("DsqReason");
        header.Add("Reaction");

        // Split headers run from 50 to 1450 in steps of 50, giving 29 columns whichever events are
        // exported.
        for (int i = 50; i < 1500; i += 50)
            header.Add($"Split{i}m");

        await sw.WriteLineAsync(header.GetLine(ColumnSeparator));

        foreach (var results in resultsList)
        {
            foreach (var group in results.Groups)
            {
                foreach (var result in group.Results)
                {
                    CsvRow row = new();
                    row.Add(results.Event.EventNumber);
                    row.Add(results.Event.Name);
                    row.Add(results.Event.Distance.Name + results.Event.Stroke.CstvShortName);
                    // The category is found by matching the group name against the event's
                    // categories; with no match the cell is empty.
                    row.Add(group.Event.Categories.FirstOrDefault(x => group.Name == x.Name)?.ShortName ?? "");
                    // A result without a position is written as 0.
                    row.Add(result.Position ?? 0);
                    // Each branch adds exactly five cells so the club and later columns stay under
                    // their headers; relays put the team name in the last-name column.
                    if (result.Entry is EntryIndividual ind)
                    {
                        row.Add(ind.Competitor.LastName);
                        row.Add(ind.Competitor.FirstName);
                        row.Add(ind.Competitor.RegistrationId);
                        row.Add(ind.Competitor.BirthYear);
                        row.Add(ind.Competitor.Gender.GetShortNameInvariant());
                    }
                    else if (result.Entry is EntryRelay relay)
                    {
                        row.Add(relay.Name);
                        row.Add("");
                        row.Add("");
                        row.Add("");
                        row.Add(relay.Gender.GetShortNameInvariant());
                    }
                    else
                    {
                        row.Add("");
                        row.Add("");
                        row.Add("");
                        row.Add("");
                        row.Add("");
                    }
                    row.Add(result.Entry.Club.ShortName);
                    row.Add(result.Entry.FinalTime.ToString());
                    row.Add(result.Entry.Points);
                    row.Add(results.Event.Session.Date.ToString("yyyy-MM-dd"));
                    row.Add(result.Entry.EntryTime.ToString());
                    row.Add(results.Event.EventType.GetShortName());
                    row.Add(result.Entry.Heat?.HeatNumberText);
                    row.Add(result.Entry.LineNumber);
                    row.Add(result.Entry.DisqualificationRule);
                    row.Add(result.Entry.DisqualificationReason);
                    row.Add(result.Entry.ReactionTime);

                    // Only splits shorter than the event distance are written, so a 200 m event
                    // adds three cells (50, 100, 150) and a 50 m event adds none.
                    for (int i = 50; i < result.Entry.Event.Distance.Length; i += 50)
                    {
                        // A null split from TryGetSplit becomes an empty cell, keeping the later
                        // split cells in order.
                        result.Entry.SplitTimes.TryGetSplit(i, out Split split);
                        row.Add(split?.Time.ToString() ?? "");
                    }

                    await sw.WriteLineAsync(row.GetLine(ColumnSeparator));
                }
            }
        }
    }
}
