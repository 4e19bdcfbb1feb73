/*
 * Prints entry cards, one PDF page for each inner list in Pages. GetEntryCardTable builds each
 * card as a two-cell table: on one side the entry details from GetEntryTable, on the other a grid
 * of split distances from GetSplitsTable. The cards sit in a page table with two columns when
 * OneColumnCard is set and one column otherwise. Card outlines are visible only when PrintBounds
 * is set.
 */
using System.Collections.Generic;
using System.Linq;

using DataModel.Extensions;
using DataModel.Pdf.Base;

using iTextSharp.text;
using iTextSharp.text.pdf;

namespace DataModel.Pdf
{
  public class PdfEntryCards : PdfPrintBase
  {
    public List<List<EntryBase>> Pages { get; }
    public bool OneColumnCard { get; }
    public bool PrintBounds { get; }
    public override bool IsOnlyMain => true;

    public PdfEntryCards(PageSetting pageSetting, List<List<EntryBase>> pages, bool oneColumnCard, bool printBounds)
      : base(PaperSizeType.A4, pageSetting)
    {
      Pages = pages;
      OneColumnCard = oneColumnCard;
      PrintBounds = printBounds;
    }

    protected override void Print(Document document, PdfWriter writer)
    {
      var pageNumber = 0;
      // A zero border width hides the card outlines.
      var border = PrintBounds ? 0.5f : 0.0f;

      // The margins are set before any content is added, so they apply from the first page.
      document.SetMargins(15, 15, 15, 15);

      foreach (var page in Pages)
      {
        var pageTable = new PdfTable(OneColumnCard ? 2 : 1);

        foreach (var entry in page)
        {
          var table = GetEntryCardTable(entry);

          pageTable.AddCell(new PdfTableCell(table).SetBorderWidth(border));
        }

        // Completing the row closes off a partly filled last row, for example an odd number of
        // cards in the two-column layout.
        pageTable.CompleteRow();
        document.Add(pageTable);

        // The page counter is incremented before the check, so a new page starts after every page
        // except the last.
        if (++pageNumber < Pages.Count)
        {
          document.NewPage();
        }
      }
    }

    private PdfTable GetEntryCardTable(EntryBase entry)
    {
      var table = GetEntryTable(entry);
      var splitTable = GetSplitsTable(entry.Event);
      var entryTable = new PdfTable(2);

      entryTable.AddCell(table);
      entryTable.AddCell(splitTable);

      return entryTable;
    }

    private PdfTable GetEntryTable(EntryBase entry)
    {
      var table = new PdfTable(2);

      var eventName = entry.Event.ToString();
      var entryName = entry.EntryName;
      // An entry without a heat shows an empty heat value.
      var heat = entry.Heat is not null ? entry.Heat.HeatNumberText : string.Empty;
      var lane = entry.LineNumber.ToString();
      string? birthYear = null;
      var club = entry.Club.ShortName;
      // The entry-time row is left out when the time is zero or less.
      var entryTime = entry.EntryTime.Time > 0 ? entry.EntryTime.ToString() : null;
      var competitors = new List<Competitor>();

      if (entry is EntryRelay relay)
      {
        // Relays list each competitor on a full-width row. Individual entries show a birth-year
        // row instead.
        competitors = [.. relay.Competitors];
      }
      else if (entry is EntryIndividual individual)
      {
        birthYear = individual.Competitor.BirthYear.ToString();
      }

      table.SetTitle(eventName, BaseFonts.TextBoldFont, 0);
      table.SetTitle(entryName, BaseFonts.TextBoldFont, 0);

      foreach (var competitor in competitors)
      {
        // The birth year is shown as two digits, for example 1987 as "(87)" and 2005 as "(05)".
        var competitorName = $"{competitor.FullName} ({competitor.BirthYear % 100:D2})";

        table.AddCell(new PdfTextCell(competitorName).SetColspan(2).SetPaddingLeft(5f));
      }

      table.AddCell(new PdfTextCell(Localization.EntryCardHeat));
      table.AddCell(new PdfTextCell(heat, BaseFonts.TextBoldFont));

      table.AddCell(new PdfTextCell(Localization.EntryCardLane));
      table.AddCell(new PdfTextCell(lane, BaseFonts.TextBoldFont));

      if (birthYear is not null)
      {
        table.AddCell(new PdfTextCell(Localization.EntryCardBirthYear));
        table.AddCell(new PdfTextCell(birthYear, BaseFonts.TextBoldFont));
      }

      table.AddCell(new PdfTextCell(Localization.EntryCardTeam));
      table.AddCell(new PdfTextCell(club, BaseFonts.TextBoldFont));

      if (entryTime is not null)
      {
        table.AddCell(new PdfTextCell(Localization.EntryCardEntryTime));
        table.AddCell(new PdfTextCell(entryTime, BaseFonts.TextBoldFont));
      }

      // These fixed-height rows stay empty for a handwritten finish time and signature.
      // CompleteRow fills the unused second column.
      var finishTime = new PdfTextCell(Localization.EntryCardFinishTime) { FixedHeight = 20.0f };

      table.AddCell(finishTime);
      table.CompleteRow();

      var sign = new PdfTextCell(Localization.EntryCardSign) { FixedHeight = 20.0f };

      table.AddCell(sign);
      table.CompleteRow();

      return table;
    }

    private PdfTable GetSplitsTable(Event evt)
    {
      var table = new PdfTable(2);

      table.SetTitle(Localization.EntryCardSplits, BaseFonts.TextFont);

      // Distances fill a two-column grid, left to right, each cell 15 points high.
      foreach (var distance in GetSplitsDistances(evt))
      {
        var cell = new PdfTextCell(distance, BaseFonts.SmallFont).SetBorderWidth(0.5f);

        cell.FixedHeight = 15.0f;

        table.AddCell(cell);
      }

      table.CompleteRow();

      return table;
    }

    private List<string> GetSplitsDistances(Event evt)
    {
      var splitLength = evt.GetSplitLength();
      var distance = evt.Distance.Length;
      var datas = new List<string>();

      // Split marks run from one split length up to, but not including, the full distance. For
      // example, 200 m with 50 m splits gives 50m, 100m and 150m.
      for (var sl = splitLength; sl < distance; sl += splitLength)
      {
        var data = $"{sl}m";

        datas.Add(data);
      }

      // The list is padded with blanks to at least 16 cells, so every card shows at least eight
      // grid rows.
      while (datas.Count < 16)
      {
        datas.Add(string.Empty);
      }

      return datas;
    }
  }
}
