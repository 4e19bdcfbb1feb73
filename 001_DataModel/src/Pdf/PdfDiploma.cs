/*
 * Collects the diploma items once, in the primary constructor, and passes them to the diploma base
 * class. SetParameters then fills the parameters of each main text for one item. GetItems takes
 * only finished events and groups their results by birth year when no category ids are given, or
 * by category otherwise. It keeps only the chosen groups and places 1 to diplomaCount.
 */
using DataModel.Pdf.Base;
using iTextSharp.text.pdf;

namespace DataModel.Pdf;

/// <summary>
/// Prints the diplomas of the first diplomaCount places of each chosen category, or of each
/// chosen birth year, in the results of the given events: one page per placed entry, drawn by
/// the diploma layout.
/// </summary>
public class PdfDiploma(PageSetting pageSetting, List<Event> events, IReadOnlyList<long> categoryIds,
    IReadOnlyList<int> birthYears, int diplomaCount)
    : PdfDiplomaBase<PdfDiploma.DiplomaItem>(pageSetting.PaperSize, pageSetting, GetItems(events, categoryIds, birthYears, diplomaCount))
{
    /// <summary>
    /// One diploma: the placed result and the name of its category or birth year.
    /// </summary>
    public record DiplomaItem(Result Result, string CategoryName);

    private static List<DiplomaItem> GetItems(List<Event> events, IReadOnlyList<long> categoryIds, IReadOnlyList<int> birthYears, int diplomaCount)
    {
        var manager = new ResultsManager(Context);
        // An empty category list switches the selection to birth years, which are matched against
        // each group's BornSince.
        var byYears = categoryIds.Count == 0;

        // "Position is > 0" drops unplaced results (null or zero). With diplomaCount 3, places 1
        // to 3 remain, and results that share a place each get a diploma.
        return events
            .Where(e => e.EventStatus == EventStatus.Finished)
            .SelectMany(e => manager.GetResults(e, byYears ? ResultsGroup.ByYear : ResultsGroup.ByCategory).Groups)
            .Where(g => g.Category is not null && (byYears ? birthYears.Contains(g.Category.BornSince) : categoryIds.Contains(g.Category.Id)))
            .SelectMany(g => g.Results
                .Where(r => r.Position is > 0 && r.Position <= diplomaCount)
                .Select(r => new DiplomaItem(r, g.Name)))
            .ToList();
    }

    protected override void SetParameters(DiplomaItem item, PdfWriter writer)
    {
        var entry = item.Result.Entry;

        foreach (var printText in PageSetting.MainTexts)
        {
            // Individuals and relays both give six values in the same order, so each parameter
            // position means the same for either; a relay repeats its name and leaves the birth
            // year empty. Position is never null here, because GetItems kept only positive places.
            printText.Parameters = printText.Category switch
            {
                PrintCategory.CompetitorName => entry is EntryIndividual individual
                    ? [individual.Competitor.FullName, individual.Competitor.FirstName, individual.Competitor.LastName.ToUpper(), individual.Competitor.BirthYear, entry.Club.ShortName, entry.Club.Name]
                    : [entry.EntryName, entry.EntryName, entry.EntryName, string.Empty, entry.Club.ShortName, entry.Club.Name],
                PrintCategory.DateTime => [System.DateTime.Now.ToString(printText.DateTimeFormat)],
                PrintCategory.Club => [entry.Club.ShortName, entry.Club.Name],
                PrintCategory.Event => [entry.Event.ToString()],
                PrintCategory.Position => [item.Result.Position!.Value],
                PrintCategory.Category => [item.CategoryName, item.CategoryName],
                PrintCategory.FinalTime => [entry.FinalTime.ToString()],
                PrintCategory.FinaPoints => [entry.Points, item.Result.MastersPointsText],
                PrintCategory.PageNumber => [writer.PageNumber],
                _ => [],
            };
        }
    }
}
