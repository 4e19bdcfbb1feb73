/*
 * Checks how CsvRow joins cells into one line: which cells get quotes, how inner quotes are
 * doubled, and how the separator passed to GetLine affects quoting.
 */
using SwimMeetManager.Services;

namespace SwimMeetManager.Core.Tests;

public class CsvRowTests
{
    [Fact]
    public void GetLine_QuotesTextCells_AndWritesOtherCellsAsTheyAre()
    {
        CsvRow row = new();
        row.Add(12);
        row.AddText("100VZ");
        row.Add(" ");
        row.Add(null);
        row.AddText(1995);
        row.Add(new DateTime(2026, 3, 7), "dd.MM.yyyy");
        row.AddTextColumns([" ", ""]);

        Assert.Equal("12;\"100VZ\"; ;;\"1995\";07.03.2026;\" \";\"\"", row.GetLine(';'));
    }

    [Fact]
    public void GetLine_DoublesQuotes_AndQuotesPlainCellsHoldingTheSeparator()
    {
        CsvRow row = new();
        row.AddText("Plavecký klub \"Delfín\"");
        row.Add("Praha, Brno");
        // Only the cell that holds the current separator is quoted. Text with ';' stays plain here
        // because the separator is ','.
        row.Add("Praha; Brno");

        Assert.Equal("\"Plavecký klub \"\"Delfín\"\"\",\"Praha, Brno\",Praha; Brno", row.GetLine(','));
    }
}
