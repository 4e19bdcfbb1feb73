/*
 * Prints an A4 entry list that splits each event into one table per category, with entries sorted
 * by entry time and ranked within the category. The constructor merges all individual and relay
 * entries from Context into one list. Print keeps only the events that HasContent accepts and
 * hands each one to PrintEvent, which builds a table for every category that has entries and calls
 * BuildRow and ComputePositions for the rows. HasContent and PrintEvent derive and filter
 * categories the same way and match entries with the same test, so every event that is printed
 * yields at least one table.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using DataModel.Comparers;
using DataModel.Extensions;
using DataModel.Pdf.Base;

using iTextSharp.text;
using iTextSharp.text.pdf;

namespace DataModel.Pdf
{
  /// <summary>
  /// Prints a shortened entry list grouped by event category instead of by event.
  /// Each event with entries is printed as a section, with its entries grouped
  /// underneath under each category header.
  /// </summary>
  public class PdfEntriesByCategory : PdfPrintBase
  {
    public List<Event> Events { get; }
    public List<EntryBase> Entries { get; }
    public bool SeparatePages { get; }
    public bool PrintYear { get; }
    public bool PrintCategory { get; }
    public bool PrintEntryTime { get; }
    public bool PrintHeat { get; }
    public bool PrintAccepted { get; }
    public IReadOnlyList<long> FilterCategoryIds { get; }

    public PdfEntriesByCategory(List<Event> events, PageSetting pageSetting, bool separatePages, bool printYear,
                                bool printCategory, bool printEntryTime, bool printHeat, bool printAccepted,
                                IReadOnlyList<long>? filterCategoryIds = null) :
      base(PaperSizeType.A4, pageSetting)
    {
      Events = events;

      // Individual entries come first, then relay entries, collected into a new list at
      // construction time.
      Entries = [..Context.IndividualEntries, ..Context.RelayEntries];

      SeparatePages = separatePages;
      PrintYear = printYear;
      PrintCategory = printCategory;
      PrintEntryTime = printEntryTime;
      PrintHeat = printHeat;
      PrintAccepted = printAccepted;
      // A null filter becomes an empty list, and an empty list means every category is printed.
      FilterCategoryIds = filterCategoryIds ?? Array.Empty<long>();
    }

    protected override void Print(Document document, PdfWriter writer)
    {
      // Events are filtered before the loop, so the page-break test below counts only the events
      // that are actually printed.
      var printableEvents = Events.Where(HasContent).ToList();

      for (var i = 0; i < printableEvents.Count; i++)
      {
        PrintEvent(document, printableEvents[i]);

        // A page break goes only between printed events, never after the last one.
        if (SeparatePages && i + 1 < printableEvents.Count)
        {
          document.NewPage();
        }
      }
    }

    /// <summary>
    /// Checks whether an event has at least one category (or event-level fallback)
    /// that produces at least one entry.
    /// </summary>
    private bool HasContent(Event evt)
    {
      // An event without categories gets a single fallback category built from its own name and
      // gender, so its entries can still be matched.
      var eventCategories = evt.Categories is null || evt.Categories.Length == 0
        ? [new Category(string.Empty, evt.Name, evt.Gender, 0, DateTime.Today.Year, false, RelayCategoryType.Default)]
        : evt.Categories;

      // With a filter set, an event whose categories are all filtered out has no content and is
      // skipped entirely.
      var categories = FilterCategoryIds.Count > 0
        ? eventCategories.Where(c => FilterCategoryIds.Contains(c.Id)).ToArray()
        : eventCategories;

      // An event counts only if some remaining category matches at least one non-withdrawn entry
      // of that event.
      return categories.Any(category =>
        Entries.Any(en => en.Event.Id == evt.Id && !en.Withdrawn && en.MatchCategory([category])));
    }

    private void PrintEvent(Document document, Event evt)
    {
      // This must stay in step with HasContent, otherwise Print could pass on an event that prints
      // nothing.
      var eventCategories = evt.Categories is null || evt.Categories.Length == 0
        ? [new Category(string.Empty, evt.Name, evt.Gender, 0, DateTime.Today.Year, false, RelayCategoryType.Default)]
        : evt.Categories;

      var categories = FilterCategoryIds.Count > 0
        ? eventCategories.Where(c => FilterCategoryIds.Contains(c.Id)).ToArray()
        : eventCategories;

      var firstTable = true;

      // Categories are printed in ascending Order.
      foreach (var category in categories.OrderBy(c => c.Order))
      {
        var categoryEntries = Entries.Where(en =>
          en.Event.Id == evt.Id && !en.Withdrawn && en.MatchCategory([category])).ToList();

        // The sort by entry time must come before ComputePositions, which relies on tied times
        // being adjacent.
        categoryEntries.Sort(new EntryComparer(EntryComparer.SortType.ByEntryTime));

        // Skipped categories leave firstTable set, so the event title lands on the first table
        // that is actually printed.
        if (categoryEntries.Count == 0)
        {
          continue;
        }

        var table = new PdfTable(GetTableColumns()).SetSpacingAfter(5f);

        if (firstTable)
        {
          // The event title appears only above the event's first category table.
          table.SetTitle($"{evt}{Localization.EventEntriesTitle}");
        }

        // Category name as a section heading above the column headers.
        table.SetTitle(category.ToString(), BaseFonts.TextBoldFont, 0);
        table.SetHeader(false);

        var positions = ComputePositions(categoryEntries);

        for (var i = 0; i < categoryEntries.Count; i++)
        {
          // A border line is drawn below each of the first three rows, except the last row. For
          // example, with two entries only row 0 gets a line, and with five entries rows 0 to 2
          // do.
          var drawBorderLine = i < 3 && i < categoryEntries.Count - 1;
          // The category column shows the short name of the category being printed, not the
          // entry's own categories.
          table.AddRow(BuildRow(categoryEntries[i], positions[i], category.ShortName), drawBorderLine);
        }

        document.Add(table);

        firstTable = false;
      }
    }

    /// <summary>
    /// Builds the table columns.
    /// </summary>
    private List<PdfColumn> GetTableColumns() =>
      [
        new(Localization.EventEntriesPosition, 0.4f),
        new(Localization.EventEntriesName, 3.0f),
        new(Localization.EventEntriesBirthYear, 0.8f, PrintYear),
        new(Localization.EventEntriesCategory, 1.0f, PrintCategory),
        new(Localization.EventEntriesTeam, 1.2f),
        new(Localization.EventEntriesTime, 1.0f, PrintEntryTime),
        new(Localization.EventEntriesAccepted, 0.5f, PrintAccepted),
        new(Localization.EventEntriesHeatLane, 0.5f, PrintHeat),
      ];

    private PdfRow BuildRow(EntryBase entry, string position, string categoryName)
    {
      var name = string.Empty;
      var club = string.Empty;
      var birthYear = string.Empty;

      if (entry is EntryIndividual individual)
      {
        name = individual.Competitor.FullName;
        club = individual.Competitor.Club.ShortName;
        birthYear = individual.Competitor.BirthYear.ToString();
      }
      else if (entry is EntryRelay relay)
      {
        name = relay.Name;
        club = relay.Club.ShortName;
      }

      // Accepted entries show "heat/lane" and others show "N". The out-of-competition marker is
      // then appended to either.
      var heat = entry.IsAccepted ? $"{entry.Heat.HeatNumberText}/{entry.LineNumber}" : "N";
      var accepted = entry.IsAccepted ? "A" : "-";

      heat += entry.OutOfCompetition ? Localization.EventEntriesOutOfCompetition : string.Empty;

      return
        [
          new PdfTextCell(position),
          new PdfTextCell(name, BaseFonts.TextBoldFont),
          new PdfTextCell(birthYear),
          new PdfTextCell(categoryName),
          new PdfTextCell(club),
          new PdfTextCell(entry.EntryTime.ToString()),
          new PdfTextCell(accepted),
          new PdfTextCell(heat),
        ];
    }

    /// <summary>
    /// Computes position strings (1., 2., …) for a sorted, category-filtered entry list.
    /// Tied non-zero times receive an empty position string.
    /// </summary>
    private List<string> ComputePositions(List<EntryBase> entries)
    {
      var result = new List<string>();
      var prevTime = 0m;

      for (var i = 0; i < entries.Count; i++)
      {
        var entry = entries[i];
        // Positions follow the sorted index. For example, times 60.5, 60.5 and 61.0 give "1", ""
        // and "3". Zero times never count as a tie, so consecutive entries without a time are all
        // numbered.
        result.Add(prevTime != 0m && prevTime == entry.EntryTime.Time ? string.Empty : (i + 1).ToString());
        prevTime = entry.EntryTime.Time;
      }

      return result;
    }
  }
}
