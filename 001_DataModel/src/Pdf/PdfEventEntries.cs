/*
 * Prints one table for each event, listing all of its non-withdrawn entries sorted by entry time,
 * without grouping them by category. The constructor merges the individual and relay entries from
 * Context into one list. FillEventTable filters and sorts the entries for one event, GetTableRow
 * turns each entry into a TableRow of display strings, and these become the PdfRow cells. Every
 * event in Events gets a table, even one without entries.
 */
using System.Collections.Generic;
using System.Linq;

using DataModel.Comparers;
using DataModel.Extensions;
using DataModel.Pdf.Base;

using iTextSharp.text;
using iTextSharp.text.pdf;

using SwimMeetManager.Core.Extensions;

namespace DataModel.Pdf
{
  /// <summary>
  /// Prints a shortened version of entry list
  /// </summary>
  public class PdfEventEntries : PdfPrintBase
  {
    public List<Event> Events { get; }
    public List<EntryBase> Entries { get; }
    public bool SeparatePages { get; }
    public bool PrintYear { get; }
    public bool PrintCategory { get; }
    public bool PrintEntryTime { get; }
    public bool PrintHeat { get; }
    public bool PrintAccepted { get; }

    public PdfEventEntries(List<Event> events, PageSetting pageSetting, bool separatePages, bool printYear, bool printCategory, bool printEntryTime, bool printHeat, bool printAccepted) :
      base(PaperSizeType.A4, pageSetting)
    {
      Events = events;
      // Individual entries are added first, then relay entries.
      Entries = [];
      Entries.AddRange(Context.IndividualEntries);
      Entries.AddRange(Context.RelayEntries);
      SeparatePages = separatePages;
      PrintYear = printYear;
      PrintCategory = printCategory;
      PrintEntryTime = printEntryTime;
      PrintHeat = printHeat;
      PrintAccepted = printAccepted;
    }

    protected override void Print(Document document, PdfWriter writer)
    {
      // No event is skipped, so an event without entries still prints a table with only its title
      // and header.
      for (var i = 0; i < Events.Count; i++)
      {
        var evt = Events[i];
        var table = new PdfTable(GetTableColumns()).SetSpacingAfter(5f);

        FillEventTable(evt, table);
        document.Add(table);

        var isLast = i + 1 >= Events.Count;

        // A page break goes only between events, never after the last one.
        if (SeparatePages && !isLast)
        {
          document.NewPage();
        }
      }
    }

    private void FillEventTable(Event evt, PdfTable table)
    {
      var title = $"{evt}{Localization.EventEntriesTitle}";

      table.SetTitle(title);
      table.SetHeader(false);

      // Entries are matched to the event by Id, and withdrawn entries are left out.
      var entries = Entries.Where(en => en.Event.Id == evt.Id && !en.Withdrawn).ToList();
      EntryComparer comparer = new(EntryComparer.SortType.ByEntryTime);

      entries.Sort(comparer);

      // Starting from zero means the first entry is unnumbered when its time is 0, and so is each
      // following entry with time 0.
      var prevTime = 0m;

      for (var i = 0; i < entries.Count; i++)
      {
        var entry = entries[i];
        var row = GetTableRow(entry, evt, prevTime, i);
        var pdfRow = new PdfRow
        {
          new PdfTextCell(row.Position),
          new PdfTextCell(row.Name, BaseFonts.TextBoldFont),
          new PdfTextCell(row.BirthYear, BaseFonts.TextBoldFont),
          new PdfTextCell(row.Category),
          new PdfTextCell(row.Club),
          new PdfTextCell(row.EntryTime),
          new PdfTextCell(row.Accepted),
          new PdfTextCell(row.Heat),
        };

        table.AddRow(pdfRow);
        // Each row is compared with the time of the row directly before it.
        prevTime = entry.EntryTime.Time;
      }
    }

    private List<PdfColumn> GetTableColumns() =>
      [
        new(Localization.EventEntriesPosition, 0.5f),
        new(Localization.EventEntriesName, 3.0f),
        new(Localization.EventEntriesBirthYear, 1.0f, PrintYear),
        new(Localization.EventEntriesCategory, 1.0f, PrintCategory),
        new(Localization.EventEntriesTeam, 1.0f),
        new(Localization.EventEntriesTime, 1.0f, PrintEntryTime),
        new(Localization.EventEntriesAccepted, 0.5f, PrintAccepted),
        new(Localization.EventEntriesHeatLane, 0.5f, PrintHeat),
      ];

    private TableRow GetTableRow(EntryBase entry, Event evt, decimal prevTime, int index)
    {
      var name = string.Empty;
      var club = string.Empty;
      var birthYear = string.Empty;
      var category = string.Empty;
      if (entry is EntryIndividual individual)
      {
        name = individual.Competitor.FullName;
        club = individual.Competitor.Club.ShortName;
        birthYear = individual.Competitor.BirthYear.ToString();
        // The category text for an individual comes from the event's categories that apply to the
        // competitor.
        category = evt.GetCategoriesShortText(individual.Competitor);
      }
      else if (entry is EntryRelay relay)
      {
        name = relay.Name;
        club = relay.Club.ShortName;
        Category[] categories = relay.GetCategory();
        // A relay's category short names are joined with commas, and the text is empty when it has
        // none.
        category = categories.Length > 0 ? categories.Join(c => c.ShortName, ',') : string.Empty;
      }

      // For example, sorted times 58.1, 58.1 and 59.0 at indexes 0 to 2 give "1", "" and "3".
      var position = prevTime == entry.EntryTime.Time ? string.Empty : (index + 1).ToString();
      var heat = entry.IsAccepted ? $"{entry.Heat.HeatNumberText}/{entry.LineNumber}" : "N";
      var accepted = entry.IsAccepted ? "A" : "-";

      heat += entry.OutOfCompetition ? Localization.EventEntriesOutOfCompetition : string.Empty;

      return new(position, name, birthYear, category, club, entry.EntryTime.ToString(), accepted, heat);
    }

    /// <summary>
    /// Holds the display strings of one row, in the same order as the columns from GetTableColumns.
    /// </summary>
    private struct TableRow(string position, string name, string birthYear, string category, string club, string entryTime, string accepted, string heat)
    {
      public string Position { get; } = position;
      public string Name { get; } = name;
      public string BirthYear { get; } = birthYear;
      public string Category { get; } = category;
      public string Club { get; } = club;
      public string EntryTime { get; } = entryTime;
      public string Accepted { get; } = accepted;
      public string Heat { get; } = heat;
    }
  }
}
