/*
 * Prints each club-oriented PDF report from the competition opened by PdfHost.OpenAsync and checks
 * the text that PdfHost extracts, asserting on runs of words in reading order. Some tests first
 * change the opened data, such as a withdrawn competitor or a renamed club, or run a manager that
 * computes positions, club points or summary counts. The printout and the expected values then
 * come from the same state. Most printouts are expected to give exactly one page; the participant
 * letters give one page per club.
 */
using DataModel.Data;
using DataModel.Pdf;
using DataModel.Pdf.Base;
using DataModel.Services;
using DataModel.Tests.Pdf;

namespace DataModel.Tests.Printouts;

/// <summary>
/// The club printouts of the printing screens, printed from the test competition of <see cref="CompetitionFile"/>:
/// clubs KPS (Novák, Svobodová, Malý; relay A) and SKB (Dvořák, Černá; relay A).
/// </summary>
public class ClubPrintoutsTests
{
    /// <summary>
    /// Reduces each printed page to its extracted text, so tests can count pages and look for word
    /// runs within a page.
    /// </summary>
    private static string[] Print(PdfPrintBase printout) => PdfHost.Print(printout).Select(p => p.Text).ToArray();

    [Fact]
    public async Task Club_results_list_each_competitor_with_times_placings_splits_and_the_relays()
    {
        var context = await PdfHost.OpenAsync();
        // SetPositions writes each entry's Position (the club results test in ResultsTests shows
        // this). It has to run before printing, or the placings 1. and 3. would not be there.
        new ClubResultsManager(context).SetPositions(FinalPosition.Total);

        // The boolean flags choose the printout's columns. Only club 1 is passed, so no competitor
        // of the other club may appear.
        var text = Assert.Single(Print(new PdfClubResults([context.Clubs.Find(1)!], PdfHost.Layout(), false, true,
            true, true, false, false, false, true, true, 50)));

        // The splits, in a smaller font, are read before the row's other words.
        Assert.Contains("Novák Jan (2010) 50 m 00:30,00 100 m VZ 01:05,00 01:02,00 1.", text);
        Assert.Contains("Svobodová Eva (2012) 50 m 00:30,00 100 m VZ 01:12,00 01:10,00 3.", text);
        Assert.Contains("Štafety 4x50 m VZ - KPS A 02:10,00 02:00,00 1.", text);
        Assert.DoesNotContain("Dvořák", text);
    }

    [Fact]
    public async Task Club_points_print_the_totals_of_the_ranking_in_its_order()
    {
        var context = await PdfHost.OpenAsync();
        var ranking = new PointsClubSettings { Name = "Družstva" };
        // The expected row text is built from the manager's own results rather than fixed numbers.
        // The check is therefore about the printout keeping the ranking's order and columns, not
        // about particular point values.
        var results = new ClubPointsManager(context, new ResultsManager(context)).GetResults(ranking);

        var text = Assert.Single(Print(new PdfClubPoints([ranking], "Body družstev", PdfHost.Layout(), false, false,
            true, false, true, false, false)));

        Assert.Contains("Body družstev", text);
        Assert.Contains("Družstva", text);
        // Both clubs of the test competition are ranked, giving two rows.
        Assert.Equal(2, results.Count);
        Assert.Contains(string.Join(" ", results.Select(r => $"{r.Position}. {r.Club.ShortName} {r.FinaPoints} {r.Entries.Count}")), text);
    }

    [Fact]
    public async Task Club_entries_show_heats_reserve_positions_and_relays_and_skip_withdrawn_competitors()
    {
        var context = await PdfHost.OpenAsync();
        // Competitor 3 is marked withdrawn here, and the assertion below expects that competitor
        // to be missing from the printout.
        context.Competitors.Find(3)!.Withdrawn = true;
        // Culture-aware comparison of FullName. This is what puts the two expected competitor rows
        // in alphabetical order.
        var byName = Comparer<Competitor>.Create((x, y) => string.Compare(x.FullName, y.FullName));

        var text = Assert.Single(Print(new PdfClubEntries([context.Clubs.Find(1)!], PdfHost.Layout(), byName, false,
            true, true, true, true, true, false, false, true)));

        // Entries placed in heats print heat/lane pairs such as 2/5. The 100 m PRS entry has no
        // heat and prints its reserve marker instead.
        Assert.Contains("Malý Adam (2013) 100 m VZ 01:20,00 2/5 Novák Jan (2010) 100 m VZ 01:05,00 1/3 100 m PRS 01:30,00 N1", text);
        Assert.Contains("4x50 m VZ - KPS A 02:10,00 1/1", text);
        Assert.DoesNotContain("Svobodová", text);
    }

    [Fact]
    public async Task Club_competitors_of_one_gender()
    {
        var context = await PdfHost.OpenAsync();

        // All clubs are passed but only female competitors are printed, so male names must not
        // appear.
        var text = Assert.Single(Print(new PdfClubCompetitors([.. context.Clubs], PdfHost.Layout(), Gender.Female, 10)));

        // The column header is printed for each club, so the expected run goes from the first
        // club's header straight into the second club's short name.
        Assert.Contains("KPS Příjmení a jméno Ročník Registrace Svobodová Eva 2012 300 SKB", text);
        Assert.Contains("Černá Jana 2010 400", text);
        Assert.DoesNotContain("Novák", text);
    }

    [Fact]
    public async Task Clubs_list_prints_the_chosen_details()
    {
        var context = await PdfHost.OpenAsync();
        // Only club 2 gets a long name. The expected text shows it joined to the short name with "
        // - ".
        context.Clubs.Find(2)!.Name = "Sportovní klub Brno";

        var text = Assert.Single(Print(new PdfClubs("Seznam klubů", PdfHost.Layout(), true, true, true, true, false,
            false, false, false, false, true)));

        Assert.Contains("Seznam klubů KPS CZE P SKB - Sportovní klub Brno CZE B", text);
    }

    [Fact]
    public async Task Counts_give_each_club_and_the_total_for_all_and_the_chosen_categories()
    {
        var context = await PdfHost.OpenAsync();
        var category = context.Categories.Find(1)!;
        // Element 1 of the calculator's result is taken as the totals that the printout shows on
        // its Celkem row.
        var total = new SummaryCalculator(context).Calculate([category])[1].TotalSummary;

        var text = Assert.Single(Print(new PdfCounts([category], "Počty", PdfHost.Layout(), false, true)));

        Assert.Contains("Všechny kategorie", text);
        Assert.Contains($"Žactvo 2010-11", text);
        Assert.Contains($"Celkem {total.MaleCompetitors} {total.FemaleCompetitors} {total.TotalCompetitors} {total.MaleEntries} "
                        + $"{total.FemaleEntries} {total.TotalEntries} {total.TotalFee}", text);
    }

    [Fact]
    public async Task Counts_give_the_current_fees_of_a_freshly_opened_competition()
    {
        await PdfHost.OpenAsync();

        // Even with an empty category list, the counts of all categories are printed, with fees
        // from the data as just opened.
        var text = Assert.Single(Print(new PdfCounts([], "Počty", PdfHost.Layout(), false, true)));

        // KPS 690 Kč and SKB 560 Kč (see EntriesTests.Summary_and_fees).
        Assert.Contains(" 690 ", text);
        Assert.Contains(" 560 ", text);
        // 1250 is 690 + 560. It is matched with only a leading space because it may end the row.
        Assert.Contains(" 1250", text);
    }

    [Fact]
    public async Task Participant_letters_give_each_club_a_page_with_its_starts()
    {
        var context = await PdfHost.OpenAsync();

        // One letter per club passed, in the clubs' order: two clubs give two pages.
        var pages = Print(new PdfParticipantLetters([.. context.Clubs], "Vážení trenéři, posíláme rozpis startů.",
            PdfHost.Layout(), true));

        Assert.Equal(2, pages.Length);
        Assert.Contains("KPS", pages[0]);
        Assert.Contains("Vážení trenéři, posíláme rozpis startů.", pages[0]);
        // Only the starts placed into heats: event 2 is not seeded.
        Assert.Contains("Novák Jan 100 m VZ 01:05,00 1/3", pages[0]);
        Assert.DoesNotContain("100 m PRS", pages[0]);
        // The second page belongs to the second club, with that club's seeded start.
        Assert.Contains("Dvořák Petr 100 m VZ 01:06,00 1/4", pages[1]);
    }

    [Fact]
    public async Task Accreditation_cards_for_the_competitors_of_the_chosen_clubs()
    {
        var context = await PdfHost.OpenAsync();

        // Only club 2 is passed, so no card for a competitor of club 1 may appear.
        var text = Assert.Single(Print(new PdfAccreditationCards([context.Clubs.Find(2)!], PdfHost.Layout(), true)));

        // Two cards in a row: their lines are read across both.
        Assert.Contains("Velká cena Velká cena Černá Jana Dvořák Petr 2010 2011 SKB SKB", text);
        Assert.DoesNotContain("Novák", text);
    }
}
