/*
 * Checks entry bookkeeping on the fixture competition: fee calculation and the per-club and
 * per-category summary, copying club details from the settings, and withdrawals read from a CSV
 * file or built in code. DeregistrationsReader only turns the file into a list;
 * DeregistrationService applies that list to the context, flagging entries and competitors as
 * withdrawn and putting messages on it. The tests assert both the flags and the messages in the
 * order they were added.
 */
using DataModel.Extensions;
using DataModel.Services;
using DataModel.Localizations;
using DataModel.Stream;
using DataModel.Stream.Import;
using SwimMeetManager.Core;

namespace DataModel.Tests;

public class EntriesTests
{
    [Fact]
    public void Summary_and_fees()
    {
        var context = CompetitionFile.Open();

        // CalculateFees stores each club's fee in EntryFee, which the first assert reads directly.
        context.CalculateFees();
        var summary = new SummaryCalculator(context).Calculate(null!);

        // Fees of accepted entries only, and event 2 is not seeded: KPS: 100 + 3 competitors * 50 + 3 starts * 80
        // + 1 relay * 200; SKB: 100 + 2 * 50 + 2 * 80 + 200.
        Assert.Equal([690, 560], context.Clubs.Select(c => c.EntryFee));
        Assert.Equal("690 Kč", context.Clubs.Find(1)!.CalcFeeFormated());
        // summary[0] holds the per-club rows, club 1 first, and their total; summary[2] is the
        // category checked last.
        Assert.Equal(3, summary.Count);
        var kps = summary[0].Summaries[0];
        Assert.Equal((3, 2, 1, 4, 3, 1), (kps.TotalCompetitors, kps.MaleCompetitors, kps.FemaleCompetitors, kps.TotalEntries, kps.MaleEntries, kps.FemaleEntries));
        // The total fee is the two club fees added: 690 + 560 = 1250.
        Assert.Equal(1250, summary[0].TotalSummary.TotalFee);
        // Five accepted entries match the 3 + 2 starts charged in the fees above.
        Assert.Equal(5, summary[0].TotalSummary.AcceptedTotalEntries);
        // Category 2012-13: Eva and Adam.
        Assert.Equal(2, summary[2].TotalSummary.TotalCompetitors);
    }

    [Fact]
    public void Clubs_take_their_settings_but_blank_values_clear_nothing()
    {
        var context = CompetitionFile.Open();
        var settings = CompetitionFile.NewSettings();
        // The lowercase short name still matches club 1, so matching ignores case; the empty Email
        // is the blank value that must clear nothing.
        settings.Clubs.Add(new ClubCounter { ShortName = "kps", Name = "Klub plaveckých sportů", Email = "", WebId = 7 });

        context.LoadClubsInfo(settings);

        var club = context.Clubs.Find(1)!;
        // Country is not in the settings item and stays as the club had it.
        Assert.Equal(("Klub plaveckých sportů", 7, "CZE"), (club.Name, club.WebId, club.Country));
        // Club 2 has no settings item, so its name stays empty.
        Assert.Equal("", context.Clubs.Find(2)!.Name);
    }

    [Fact]
    public async Task Withdrawals_withdraw_entries_and_lower_the_fee()
    {
        var context = CompetitionFile.Open();
        var path = Path.Combine(Directory.CreateTempSubdirectory("datamodel-tests").FullName, "odhlasky.csv");
        // Written in the context's DefaultEncoding so the reader decodes the Czech letters; four
        // header lines come before two semicolon-separated records with different field counts,
        // one of which the reader rejects.
        File.WriteAllLines(path, ["Z-42", "Velká cena", "Plzeň", "04.05.2024", "400;ČERNÁ;Jana;2010;SKB;Z;1;100 V;01.05.2024", "500;MALÝ;Adam;2013;KPS;M;1"], context.DefaultEncoding);
        // The calls of Závod > Import odhlášek.
        var list = await new DeregistrationsReader(Repository.Resolve<Settings>(), new LocalizationManager(), context).LoadDeregistrationsAsync(path);

        // The reader only builds the list; nothing in the context changes until Deregistrate
        // applies it.
        new DeregistrationService(context).Deregistrate(list);

        Assert.True(context.IndividualEntries.Find(104)!.Withdrawn);
        // Competitor 4 is withdrawn as a whole, while entry 105 keeps its place.
        Assert.True(context.Competitors.Find(4)!.Withdrawn);
        Assert.False(context.IndividualEntries.Find(105)!.Withdrawn);
        Assert.Equal([LoadResultType.Error, LoadResultType.Update], list.Messages.Select(m => m.Code));
        Assert.Equal("Chybný formát záznamu", list.Messages[0].Description);
        // Contains rather than Equal: the test fixes only the name and club part of the update
        // message.
        Assert.Contains("Jana Černá (SKB)", list.Messages[1].Description);
        // Jana is no longer counted: 100 + 50 + 80 + 200 (Petr's unseeded event 2 is not accepted).
        Assert.Equal(430, context.Clubs.Find(2)!.CalcFee());
    }

    [Fact]
    public void Withdrawals_report_what_they_cannot_match()
    {
        var context = CompetitionFile.Open();
        // Four items give six messages, so one item can add more than one message; only entry 102
        // ends up withdrawn.
        var list = Deregistrations("Z-1", ("999", 1, "100 V"), ("100", 7, "100 V"), ("200", 1, "100 P"), ("300", 2, "100 P"));

        new DeregistrationService(context).Deregistrate(list);

        Assert.Equal(
            [LoadResultType.Warning, LoadResultType.Error, LoadResultType.Error, LoadResultType.Warning, LoadResultType.Update, LoadResultType.Error],
            list.Messages.Select(m => m.Code));
        Assert.True(context.IndividualEntries.Find(102)!.Withdrawn);
        // Petr still has event 2, so he is not withdrawn as a whole.
        Assert.False(context.Competitors.Find(2)!.Withdrawn);
    }

    /// <summary>
    /// Builds a withdrawal list in memory with a fixed header, bypassing the CSV reader, with one
    /// DeregistrationItem per tuple.
    /// </summary>
    private static LoadDeregistrationResult Deregistrations(string onlineId, params (string Id, int Event, string Name)[] items)
    {
        var result = new LoadDeregistrationResult { OnlineId = onlineId, Name = "Velká cena", City = "Plzeň", Date = new DateTime(2024, 5, 4) };
        result.Deregistrations.AddRange(items.Select(i => new DeregistrationItem { CompetitorRegistrationId = i.Id, EventNumber = i.Event, EventName = i.Name }));
        return result;
    }
}
