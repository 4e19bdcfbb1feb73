/*
 * Prints each printout into a real PDF through PdfHost and asserts on the words read back and the
 * number of images on each page. Each test opens the shared competition, sometimes after altering
 * its files, builds the printout from a layout made by PdfHost.Layout or by hand, and checks
 * content, order and page frame. The licence manager stays unregistered, so the watermark adds an
 * image and a page with the header logo counts two.
 */
using DataModel.Data;
using DataModel.Pdf;
using RalteVik.PrintPageLayout.Enums;
using RalteVik.PrintPageLayout.ViewModels;

namespace DataModel.Tests.Pdf;

/// <summary>
/// One test per printout, each from the competition of <see cref="CompetitionFile"/>: event 1 (100 m VZ, categories
/// Ž10 and Ž12, two heats), event 2 (100 m PRS, no heats) and event 3 (4x50 m VZ relay, one heat).
/// </summary>
public class PdfPrintoutsTests
{
    [Fact]
    public async Task EventEntries_PrintsEntriesByEntryTimeWithPageFrame()
    {
        // The first competitor gets a name full of Czech diacritics, which must come back intact
        // through the font registered as Arial.
        var context = await PdfHost.OpenAsync(f => (f.Competitors[0].LastName, f.Competitors[0].FirstName) = ("Příliš", "žluťoučký kůň"));

        var pages = PdfHost.Print(new PdfEventEntries([context.Events[0], context.Events[2]], PdfHost.Layout(), false, true, true, true, true, true));

        var page = Assert.Single(pages);
        Assert.Contains("100 m VZ - přihlášky", page.Text);
        // Entries follow by entry time, so the renamed competitor's row runs straight into
        // Dvořák's.
        Assert.Contains("1 Příliš žluťoučký kůň 2010 Ž10 KPS 01:05,00 A 1/3 2 Dvořák Petr", page.Text);
        Assert.Contains("4x50 m VZ - přihlášky", page.Text);
        // Header text and logo, footer with the licence, and the watermark of the unlicensed copy.
        Assert.StartsWith("Velká cena Plzně", page.Text);
        Assert.Contains("Licence: Neregistrovaná", page.Text);
        Assert.EndsWith("Strana 1", page.Text);
        Assert.Equal(2, page.Images);

        // A table text whose second row is short prints that row and leaves the rest of the page, the watermark too, to be drawn.
        var layout = PdfHost.Layout();
        // A tab separates columns and CRLF separates rows, so the second row has only one of the
        // header's two cells.
        layout.MainTexts.Add(new PrintText(string.Empty, string.Empty, PrintCategory.StaticText, "Arial", 12, string.Empty, 0) { CompetitorsText = "Rozhodčí\tJméno\r\nStartér", Left = 40, Top = 10 });
        var tablePage = Assert.Single(PdfHost.Print(new PdfEventEntries([context.Events[0]], layout, false, true, true, true, true, true)));
        Assert.Contains("Startér", tablePage.Text);
        Assert.Equal(2, tablePage.Images);
    }

    [Fact]
    public async Task EntriesByCategory_GroupsEntriesUnderEachCategoryNumberedAnew()
    {
        var context = await PdfHost.OpenAsync();

        var pages = PdfHost.Print(new PdfEntriesByCategory([.. context.Events.Take(1)], PdfHost.Layout(), false, true, true, true, true, true));

        var text = Assert.Single(pages).Text;
        var younger = text.IndexOf("Žactvo 2012-13", StringComparison.Ordinal);
        // The is var pattern captures the older category's index inside the assertion; that index
        // must be found and must come before the younger one.
        Assert.True(text.IndexOf("Žactvo 2010-11", StringComparison.Ordinal) is var older && older >= 0 && older < younger);
        Assert.Contains("1 Novák Jan 2010 Ž10", text[older..younger]);
        // Positions restart in each category: Černá is 3 among the older swimmers, and Svobodová
        // is 1 among the younger.
        Assert.Contains("3 Černá Jana 2010 Ž10", text[older..younger]);
        Assert.Contains("1 Svobodová Eva 2012 Ž12", text[younger..]);
        Assert.Contains("2 Malý Adam 2013 Ž12", text[younger..]);

        // The trailing list [2] leaves the younger category alone on the page.
        var filtered = PdfHost.Print(new PdfEntriesByCategory([.. context.Events.Take(1)], PdfHost.Layout(), false, true, true, true, true, true, [2]));

        Assert.DoesNotContain("Žactvo 2010-11", filtered[0].Text);
        Assert.Contains("100 m VZ - přihlášky Žactvo 2012-13", filtered[0].Text);
    }

    [Fact]
    public async Task EntryCards_OnePagePerGroupWithRelayMembersAndSplits()
    {
        var context = await PdfHost.OpenAsync();
        // Each inner list prints as one card page: first the two starts of competitor 1, then all
        // relay entries.
        var byCompetitor = context.IndividualEntries.Where(e => e.Competitor.Id == 1).Cast<EntryBase>().ToList();
        var byEvent = context.RelayEntries.Cast<EntryBase>().ToList();

        var pages = PdfHost.Print(new PdfEntryCards(PdfHost.Layout(), [byCompetitor, byEvent], false, true));

        Assert.Equal(2, pages.Length);
        Assert.Contains("100 m VZ", pages[0].Text);
        Assert.Contains("100 m PRS", pages[0].Text);
        Assert.Contains("Novák Jan", pages[0].Text);
        Assert.DoesNotContain("Dvořák", pages[0].Text);
        // Relay members print with the last two digits of their birth year in brackets.
        Assert.Contains("Novák Jan (10)", pages[1].Text);
        Assert.Contains("Malý Adam (13)", pages[1].Text);
        Assert.Contains("Dvořák Petr (11)", pages[1].Text);
        // The relay card lists split columns at 50, 100 and 150 m but none at 200 m, the full 4x50
        // distance.
        Assert.Contains("50m 100m", pages[1].Text);
        Assert.Contains("150m", pages[1].Text);
        Assert.DoesNotContain("200m", pages[1].Text);
        // Cards print the main zone only: no footer and no logo, but the watermark.
        Assert.All(pages, p => Assert.DoesNotContain("Licence:", p.Text));
        Assert.All(pages, p => Assert.Equal(1, p.Images));
    }

    [Fact]
    public async Task Schedule_LongSessionRepeatsHeaderRowsAndNumbersPages()
    {
        var context = await PdfHost.OpenAsync(f =>
        {
            // Ninety-six extra events push the schedule past one page, so the repeated header rows
            // and page numbers can be checked.
            for (var i = 4; i < 100; i++)
            {
                f.Events.Add(CompetitionFile.Files.Event(i, i, "100 m", "PRS", Gender.Female, EventStatus.Created));
            }
        });

        var pages = PdfHost.Print(new PdfSchedule(null, "Program", PdfHost.Layout(), true, true, true, true, true));

        // The test asks for at least two pages without fixing the count, so a change in row height
        // does not break it.
        Assert.True(pages.Length >= 2);
        Assert.Contains("Program 1. část - 4. 5. 2024 Začátek: 09:00 Rozplavání: 08:00 - 08:50 Disciplína", pages[0].Text);
        Assert.Contains("100 m VZ Ž10, Ž12 Rozplavby 09:00 2 Standardní 0", pages[0].Text);
        for (var i = 0; i < pages.Length; i++)
        {
            Assert.StartsWith("Velká cena Plzně", pages[i].Text);
            // Page numbers run from 1 in print order.
            Assert.EndsWith($"Strana {i + 1}", pages[i].Text);
            Assert.Equal(2, pages[i].Images);
        }
        // The session title, times and column headers head every following page.
        Assert.StartsWith("Velká cena Plzně 1. část - 4. 5. 2024 Začátek: 09:00 Rozplavání: 08:00 - 08:50 Disciplína", pages[1].Text);
    }

    [Fact]
    public async Task Seeding_PrintsRecordsHeatsWithLanesRelaysAndReserves()
    {
        var context = await PdfHost.OpenAsync();
        var settings = new EventPrintSeedingSettings { PrintBirthYear = true, PrintCategory = true, PrintEntryTime = true, PrintReserves = true, PrintRecords = true };
        // The record table is added to the Settings the repository resolves, with Print set so the
        // seeding prints it.
        SwimMeetManager.Core.Repository.Resolve<Settings>().Records.Add(new Records
        {
            ShortName = "KR", PoolLength = 25, Print = true,
            MixRecords = { new Record { LastName = "Rychlý", FirstName = "Josef", Distance = "100 m", Stroke = "VZ", Time = TimePeriod.ParseExact("00:58,00"), Year = 2020 } }
        });

        var pages = PdfHost.Print(new PdfSeeding(StartListOf(context), PdfHost.Layout(), settings, "Startovní listina", true, null!));

        var text = Assert.Single(pages).Text;
        Assert.Contains("100 m VZ KR 00:58,00 Rychlý Josef", text);
        // Heat labels count within each event: 1/2 and 2/2 for event 1, and 1/1 for the relay.
        Assert.Contains("Rozplavba 1/2", text);
        Assert.Contains("Rozplavba 2/2", text);
        Assert.Contains("3 Novák Jan 2010 Ž10 KPS", text);
        Assert.Contains("5 Malý Adam 2013 Ž12 KPS", text);
        Assert.Contains("Náhradníci", text);
        // Dvořák prints under the reserves with his entry time.
        Assert.Contains("Dvořák Petr 2011 SKB 01:31,0", text);
        Assert.Contains("Rozplavba 1/1", text);
        // A relay row places its team letter and entry time between its members' names and birth
        // years.
        Assert.Contains("Novák Jan 2010 1 KPS A 02:10,00 Malý Adam 2013", text);
    }

    [Fact]
    public async Task IndividualPointsDiploma_OnePagePerCompetitorWithItsValues()
    {
        var context = await PdfHost.OpenAsync();
        var results = new IndividualPointsManager(context).GetResults(new PointsIndividualSettings { Name = "Žactvo" });
        var layout = new PageSetting { Name = "Diplom", IsDiploma = true, PaperSize = PaperSizeType.A5Landscape };
        layout.MainTexts.Add(new PrintText("{0}", string.Empty, PrintCategory.CompetitorName, "Arial", 24, "Bold", 0) { Left = 100, Top = 100 });
        layout.MainTexts.Add(new PrintText("{0}. místo, {0} bodů", string.Empty, PrintCategory.Position, "Arial", 16, string.Empty, 0) { Left = 100, Top = 160 });
        // Here a Category text fills both placeholders from the points table's name, giving Žactvo
        // (Žactvo).
        layout.MainTexts.Add(new PrintText("{0} ({1})", string.Empty, PrintCategory.Category, "Arial", 16, string.Empty, 0) { Left = 100, Top = 200 });

        var pages = PdfHost.Print(new PdfIndividualPointsDiploma(layout, results));

        // One page per result row, in the order of the results.
        Assert.Equal(results.Count, pages.Length);
        Assert.True(pages.Length >= 3);
        for (var i = 0; i < pages.Length; i++)
        {
            Assert.Contains(results[i].Competitor.FullName, pages[i].Text);
            Assert.Contains($"{results[i].Position}. místo", pages[i].Text);
            Assert.Contains("Žactvo (Žactvo)", pages[i].Text);
            // This layout has no logo, so one image per page remains.
            Assert.Equal(1, pages[i].Images);
        }
    }

    [Fact]
    public async Task IndividualPointsDiploma_PrintsThePointsAsANumber()
    {
        var context = await PdfHost.OpenAsync();
        var results = new IndividualPointsManager(context).GetResults(new PointsIndividualSettings { Name = "Žactvo" });
        var layout = new PageSetting { Name = "Diplom", IsDiploma = true, PaperSize = PaperSizeType.A5Landscape };
        layout.MainTexts.Add(new PrintText("body {0}", string.Empty, PrintCategory.FinaPoints, "Arial", 16, string.Empty, 0) { Left = 100, Top = 160 });

        var pages = PdfHost.Print(new PdfIndividualPointsDiploma(layout, results));

        // Checked first so that a printed empty or zero value cannot pass.
        Assert.True(results[0].FinaPoints > 0);
        // The interpolation formats the number with its default ToString, which is the form the
        // diploma must print.
        Assert.Contains($"body {results[0].FinaPoints}", pages[0].Text);
    }

    /// <summary>
    /// The start list as the print action hands it over: heats with their entries by lane, and the reserves.
    /// </summary>
    private static StartList StartListOf(DataContext context)
    {
        var list = new StartList();
        foreach (var evt in context.Events)
        {
            var item = new StartListEvent(evt, evt.Name);
            foreach (var heat in evt.GetHeats())
            {
                var startHeat = new StartListHeat(heat);
                startHeat.Entries.AddRange(heat.GetEntries().Select(Entry));
                item.Heats.Add(startHeat);
            }
            item.Reserves.AddRange(evt.GetReserves().Select(Entry));
            list.Events.Add(item);
        }
        return list;
    }

    private static StartListEntry Entry(EntryBase entry)
    {
        // A relay item starts with an empty member list that the next block fills; an individual
        // item takes the competitor's birth year.
        StartListEntry item = entry is EntryRelay relay
            ? new StartListRelayEntry { Competitors = { } }
            : new StartListIndividualEntry { BirthYear = ((EntryIndividual)entry).Competitor.BirthYear.ToString() };
        if (entry is EntryRelay r)
        {
            ((StartListRelayEntry)item).Competitors.AddRange(r.Competitors.Select(c => new StartListRelayCompetitor { FullName = c.FullName, BirthYear = c.BirthYear.ToString() }));
        }
        item.Lane = entry.LineNumber.ToString();
        // An entry without a heat gets an empty heat text.
        item.Heat = entry.Heat?.HeatNumberText ?? string.Empty;
        item.EntryName = entry.EntryName;
        item.EntryTime = entry.EntryTime.ToString();
        item.Category = entry.GetCategoriesShortText();
        item.ClubShortName = entry.Club.ShortName;
        item.ClubName = entry.Club.Name;
        return item;
    }
}
