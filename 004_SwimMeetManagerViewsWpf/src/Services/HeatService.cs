/*
 * Turns the open competition's heats into view-model heats for the online results screen and
 * writes timing-device messages back into the matching entries. GetHeat and UpdateEntry both
 * locate the heat through FindHeat, so they work on the same heat for the same event and heat
 * numbers. The DataContext is resolved lazily, on first use.
 */
using DataModel;
using SwimMeetManager.Views.Wpf.ViewModels.OnlineResults;
using Result = SwimMeetManager.Views.Wpf.ViewModels.OnlineResults.Result;

namespace SwimMeetManager.Views.Wpf.Services;

/// <summary>
/// The open competition's heats for the online results screen, and the device's times written to
/// the entries: the finish as the final time, other times at their distance as splits, the
/// reaction time as it came.
/// </summary>
public class HeatService : IHeatService
{
    private Core.Data.Lazy<DataContext> Context { get; } = new();

    public int FirstLane => Context.Value.Competition.FirstLine;

    /// <summary>
    /// Inclusive last lane number: with FirstLine 1 and 8 lines it is 1 + 8 - 1 = 8; with FirstLine
    /// 0 and 10 lines the lanes run 0 to 9.
    /// </summary>
    public int LastLane => Context.Value.Competition.FirstLine + Context.Value.Competition.Lines - 1;

    public ViewModels.OnlineResults.Heat? GetHeat(int eventNumber, int heatNumber)
    {
        var heat = FindHeat(eventNumber, heatNumber);
        if (heat == null)
        {
            return null;
        }

        var evt = heat.Event;
        var result = new ViewModels.OnlineResults.Heat(evt.Id, heat.Id, evt.EventNumber, heat.HeatNumber, evt.Name, heat.Name, evt.GetSplitLength());
        foreach (var entry in heat.GetEntries())
        {
            // A final time of zero or less is shown as an empty cell, so entries not yet timed
            // stay blank; position and length start empty for the screen to fill.
            result.Results.Add(new Result(entry.Id)
            {
                Lane = entry.LineNumber,
                Name = entry.EntryName,
                BirthYear = string.Join(", ", entry.BirthYears.Distinct()),
                Club = entry.Club.ShortName,
                Time = entry.FinalTime.Time > 0 ? entry.FinalTime.ToString() : string.Empty,
                Position = string.Empty,
                Length = string.Empty,
                Reaction = entry.ReactionTime
            });
        }

        return result;
    }

    public void UpdateEntry(OnlineResultMessage message, int currentDistance)
    {
        // Without a matching heat, or an entry in the message's lane, the message is ignored; if
        // several entries share the lane, the first one is used.
        var entry = FindHeat(message.EventNumber, message.HeatNumber)?.GetEntries().FirstOrDefault(x => x.LineNumber == message.Lane);
        if (entry == null)
        {
            return;
        }

        // Rounds the device time to hundredths, so 65.4567 s becomes 65.46; the reaction time
        // below takes the device's text instead.
        var time = new TimePeriod(Math.Round((decimal)message.TimeSpan.TotalSeconds, 2));
        if (message.KindOfTime.IsReactionTime)
        {
            entry.ReactionTime = message.Time;
        }
        else if (message.KindOfTime.IsFinish)
        {
            entry.FinalTime = time;
        }
        else if (!message.KindOfTime.IsStart && !message.KindOfTime.IsTakeOverTime && currentDistance > 0)
        {
            // Start and take-over messages are dropped. A split is stored under the caller's
            // currentDistance, not the message's lap, and only when that distance is above zero.
            entry.SplitTimes.AddOrReplace(new Split(currentDistance, time));
        }
    }

    private DataModel.Heat? FindHeat(int eventNumber, int heatNumber)
    {
        var context = Context.Value;
        // If the same event and heat numbers appear more than once, the first heat found is used.
        return context.Heats.FirstOrDefault(x => x.Event.EventNumber == eventNumber && x.HeatNumber == heatNumber);
    }
}
