/*
 * Prints the event-based PDF reports from the competition opened by PdfHost.OpenAsync: results,
 * points rankings, disqualifications, late entries, place counts, diplomas and referees. Each test
 * checks the extracted text in reading order. Results tests show that the last PdfEventResults
 * flag decides whether the passed settings or each event's own print settings apply. Diploma tests
 * build a layout of positioned text fields, and one saves and reloads the competition to check the
 * layout survives the file. Referees come from a semicolon-separated file read by
 * RefereeSerializer.
 */
using DataModel.Pdf;
using DataModel.Pdf.Base;
using DataModel.Serialization;
using DataModel.Serialization.Competition;
using DataModel.Tests.Pdf;
using RalteVik.PrintPageLayout.Enums;
using RalteVik.PrintPageLayout.ViewModels;

namespace DataModel.Tests.Printouts;

/// <summary>
/// The results, points and list printouts of the printing screens, printed from the test competition of
/// <see cref="CompetitionFile"/>: event 1 (100 m VZ) finished with a tie for first place, a disqualification and an
/// out-of-competition swim; event 2 (100 m PRS) not swum; event 3 (4x50 m VZ relay) finished.
/// </summary>
public class EventPrintoutsTests
{
    /// <summary>
    /// Reduces each printed page to its extracted text.
    /// </summary>
    private static string[] Print(PdfPrintBase printout) => PdfHost.Print(printout).Select(p => p.Text).ToArray();

    [Fact]
    public async Task Event_results_with_custom_settings_skip_events_not_swum()
    {
        var context = await PdfHost.OpenAsync();
        // Only these three optional columns are switched on. Position points stay off, which is
        // why "Body" must not appear.
        var settings = new EventPrintResultsSettings { PrintBirthYear = true, PrintHeat = true, PrintDisqualification = true };

        // The final true makes these settings apply to every event instead of each event's own.
        var text = Assert.Single(Print(new PdfEventResults([.. context.Events], PdfHost.Layout(), settings, "Výsledky", true)));

        // Both tied swimmers print 1. and the next finisher prints 3., skipping the shared place.
        Assert.Contains("1. Novák Jan 2010 KPS 1/3 01:02,00 1. Dvořák Petr 2011 SKB 1/4 01:02,00 3. Svobodová Eva 2012 KPS 2/3 01:10,00", text);
        // The disqualified entry prints DSQ and its rule code after its heat/lane, with no place
        // in front.
        Assert.Contains("Černá Jana 2010 SKB 2/4 DSQ SW 5.1", text);
        Assert.Contains("4x50 m VZ", text);
        // Event 2 has no results, so it is left out rather than printed empty.
        Assert.DoesNotContain("100 m PRS", text);
        Assert.DoesNotContain("Body", text);
    }

    [Fact]
    public async Task Event_results_give_each_placed_result_the_points_of_its_own_place()
    {
        var context = await PdfHost.OpenAsync();
        var settings = new EventPrintResultsSettings { PrintPositionPoints = true };

        var text = Assert.Single(Print(new PdfEventResults([context.Events.Find(1)!], PdfHost.Layout(), settings, string.Empty, true)));

        // The tie shares the first place's points; the third place gets its own.
        Assert.Contains("1. Novák Jan KPS 01:02,00 10 1. Dvořák Petr SKB 01:02,00 10 3. Svobodová Eva KPS 01:10,00 6", text);
    }

    [Fact]
    public async Task Event_results_with_each_events_own_settings()
    {
        var context = await PdfHost.OpenAsync();
        // Points are switched on in event 1's own settings. The passed settings are empty and the
        // final false below makes the event's own settings apply.
        context.Events.Find(1)!.PrintSettings.PrintResultsSettings.PrintFinaPoints = true;
        // The expected points are read from entry 101 itself rather than written as a number.
        var points = context.IndividualEntries.Find(101)!.Points;

        var text = Assert.Single(Print(new PdfEventResults([context.Events.Find(1)!], PdfHost.Layout(), new(), string.Empty, false)));

        Assert.Contains($"1. Novák Jan KPS 01:02,00 {points}", text);
        // The event's own settings don't print birth years, so 2010 must not appear.
        Assert.DoesNotContain("2010", text);
    }

    [Fact]
    public async Task Individual_points_rank_the_competitors_by_the_managers_points()
    {
        var context = await PdfHost.OpenAsync();
        var settings = new PointsIndividualSettings { Name = "Jednotlivci" };
        // The expected text is built from the manager's results, so the check is about order and
        // columns, not point values.
        var results = new IndividualPointsManager(context).GetResults(settings);

        var text = Assert.Single(Print(new PdfIndividualPoints(results, "Body jednotlivců", PdfHost.Layout(), false)));

        Assert.Contains("Body jednotlivců", text);
        Assert.Contains(string.Join(" ", results.Select(r => $"{r.Position}. {r.Competitor.FullName} {r.Competitor.BirthYear} "
                                                           + $"{r.Competitor.Club.ShortName} {r.Entries.Count} {r.FinaPoints}")), text);
    }

    [Fact]
    public async Task Disqualifications_list_only_events_with_a_disqualification()
    {
        var context = await PdfHost.OpenAsync();

        // The relay event is passed too. It has no disqualification, so it must not be listed.
        var text = Assert.Single(Print(new PdfDisqualifications([.. context.Events], PdfHost.Layout(), false, true)));

        Assert.Contains("100 m VZ", text);
        Assert.Contains("2/4 Černá Jana 2010 SKB SW 5.1", text);
        Assert.DoesNotContain("4x50 m VZ", text);
        Assert.DoesNotContain("Novák", text);
    }

    [Fact]
    public async Task Late_entries_list_only_the_entries_marked_late()
    {
        var context = await PdfHost.OpenAsync();
        // One individual and one relay entry are marked late. Every other entry stays on time, so
        // only these two rows are expected.
        context.IndividualEntries.Find(202)!.LateEntry = true;
        context.RelayEntries.Find(302)!.LateEntry = true;

        var text = Assert.Single(Print(new PdfLateEntries("Pozdní přihlášky", PdfHost.Layout(), true, true)));

        Assert.Contains("100 m PRS Dvořák Petr 2011 SKB 01:31,00 4x50 m VZ SKB A SKB 02:10,00", text);
        Assert.DoesNotContain("Novák", text);
    }

    [Fact]
    public async Task Placed_summary_counts_the_places_of_each_club_and_orders_by_first_places()
    {
        await PdfHost.OpenAsync();

        // The 3 matches the three place columns in the expected header.
        var text = Assert.Single(Print(new PdfPlacedSummary("Umístění", PdfHost.Layout(), 3)));

        // KPS: Novák 1st (tie), Svobodová 3rd, relay 1st; SKB: Dvořák 1st (tie), relay 2nd. Malý swam out of competition.
        Assert.Contains("Oddíl 1. 2. 3. KPS 2 0 1 SKB 1 1 0", text);
    }

    [Fact]
    public async Task Diplomas_give_each_placed_entry_of_the_chosen_categories_or_birth_years_a_page()
    {
        var context = await PdfHost.OpenAsync();
        var layout = PdfHost.Layout();
        layout.IsDiploma = true;
        // Each PrintText places a format string at a position on the page, and {0} is filled from
        // its PrintCategory: the competitor's name here, the place below.
        layout.MainTexts.Add(new PrintText("{0}", string.Empty, PrintCategory.CompetitorName, "Arial", 20, string.Empty, 0) { Left = 40, Top = 100 });
        layout.MainTexts.Add(new PrintText("{0}. místo", string.Empty, PrintCategory.Position, "Arial", 14, string.Empty, 0) { Left = 40, Top = 200 });

        // Category ids and birth years are two ways of choosing entries. Here category 1 is chosen
        // and no birth years.
        var pages = Print(new PdfDiploma(layout, [.. context.Events], [1], [], 1));

        // Category Ž10 (born 2010-11): Novák and Dvořák tie for first place.
        Assert.Equal(2, pages.Length);
        Assert.Contains("Novák Jan", pages[0]);
        Assert.Contains("1. místo", pages[0]);
        Assert.Contains("Dvořák Petr", pages[1]);

        // By birth year instead: 2012 has Svobodová alone.
        var page = Assert.Single(Print(new PdfDiploma(layout, [.. context.Events], [], [2012], 1)));
        // Filtering by birth year 2012 yields a single placed entry, which counts as first.
        Assert.Contains("Svobodová Eva", page);
        Assert.Contains("1. místo", page);
    }

    [Fact]
    public async Task A_diploma_printout_without_items_shows_no_values_of_the_one_before()
    {
        var context = await PdfHost.OpenAsync();
        var layout = PdfHost.Layout();
        layout.IsDiploma = true;
        layout.MainTexts.Add(new PrintText("Diplom pro {0}", string.Empty, PrintCategory.CompetitorName, "Arial", 20, string.Empty, 0) { Left = 40, Top = 100 });
        // The first print fills the layout's field with a name. The second, with neither
        // categories nor birth years, must not carry that value over.
        Assert.Contains("Svobodová Eva", Assert.Single(Print(new PdfDiploma(layout, [.. context.Events], [], [2012], 1))));

        // With nothing chosen, one page is still printed, with the field left without a
        // competitor's value.
        var page = Assert.Single(Print(new PdfDiploma(layout, [.. context.Events], [], [], 1)));

        Assert.DoesNotContain("Svobodová", page);
    }

    [Fact]
    public async Task A_diploma_layout_saved_with_the_competition_prints_its_texts_once_loaded()
    {
        var context = await PdfHost.OpenAsync();
        var diploma = PdfHost.Layout();
        diploma.Name = "Diplom";
        diploma.IsDiploma = true;
        diploma.MainTexts.Add(new PrintText("Diplom pro {0}", string.Empty, PrintCategory.CompetitorName, "Arial", 20, string.Empty, 0) { Left = 40, Top = 100 });
        // Two page settings are stored, so after loading the diploma has to be picked out by
        // IsDiploma.
        context.PageSettings.AddRange([PdfHost.Layout(), diploma]);
        var path = Path.Combine(Directory.CreateTempSubdirectory("datamodel-diploma").FullName, "competition.zip");
        new CompetitionFileWriter(context).Save(path);
        // The Single call below expects exactly one diploma layout after loading into the same
        // context. Loading must therefore replace the stored layouts rather than add to them.
        new CompetitionFileReader(context, SwimMeetManager.Core.Repository.Resolve<Settings>()).Load(path);

        var page = Assert.Single(PdfHost.Print(new PdfDiploma(context.PageSettings.Single(p => p.IsDiploma), [.. context.Events], [], [2012], 1)));
        Assert.Contains("Diplom pro Svobodová Eva", page.Text);
        Assert.Contains("Velká cena Plzně", page.Text);
        // The layout's logo and the watermark.
        Assert.Equal(2, page.Images);
    }

    [Fact]
    public async Task Referees_loaded_from_their_file_are_printed_with_the_chosen_columns()
    {
        var context = await PdfHost.OpenAsync();
        var path = Path.Combine(Directory.CreateTempSubdirectory("datamodel-referees").FullName, "referees.csv");
        // Each line is name;club;function, written in the context's default encoding so the
        // accented names read back unchanged.
        File.WriteAllLines(path, ["Novotný Karel;KPS;Vrchní rozhodčí", "Malá Věra;SKB;Startér"], context.DefaultEncoding);

        var referees = new RefereeSerializer(context).LoadFromFile(path);
        // The two false flags leave the club column out of the printout.
        var text = Assert.Single(Print(new PdfReferees(referees, "Rozhodčí", PdfHost.Layout(), false, false)));

        Assert.Contains("Rozhodčí Funkce Jméno Vrchní rozhodčí Novotný Karel Startér Malá Věra", text);
        // The competition's name is stripped from the text before checking that no club short name
        // is printed.
        Assert.DoesNotContain("KPS", text.Replace("Velká cena Plzně", string.Empty));
    }
}
