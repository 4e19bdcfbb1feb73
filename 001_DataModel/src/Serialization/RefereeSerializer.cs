/*
 * Imports and exports referees as semicolon-separated lines. LoadFromFile first detects the file's
 * encoding from its byte order mark, then maps each line of two or more cells to a Referee.
 * SaveToFile writes a four-column header and one line per referee in the default encoding.
 * LoadFromFile reads that format back and skips the header.
 */
using System.Text;
using SwimMeetManager.Core.Extensions;

namespace DataModel.Serialization;

public class RefereeSerializer
{
    private readonly DataContext context;

    public RefereeSerializer(DataContext context) => this.context = context;

    public List<Referee> LoadFromFile(string path)
    {
        List<Referee> referees = [];
        Encoding fileEncoding = GetEncoding(path);
        using StreamReader sr = new StreamReader(path, fileEncoding);

        bool isFirstLine = true;
        while (!sr.EndOfStream)
        {
            string[]? cells = (sr.ReadLine()?.Split(';', StringSplitOptions.None));
            // Lines with fewer than two cells are ignored and do not count as the first line.
            if (cells is not null && cells.Length >= 2)
            {
                // skip first line if it contains header
                if (isFirstLine && cells.Length > 3)
                {
                    isFirstLine = false;
                    continue;
                }
                isFirstLine = false;

                string name = cells[0].Trim('"');
                string club = cells[1].Trim('"');
                string function = string.Empty;
                string level = string.Empty;
                // Three cells are name;club;function. Four or more are name;club;level;function,
                // which is the layout SaveToFile writes, with Qualification in the level column.
                if (cells.Length == 3)
                {
                    function = cells[2].Trim('"');
                }
                else if (cells.Length > 3)
                {
                    level = cells[2].Trim('"');
                    function = cells[3].Trim('"');
                }

                Referee referee = new(name.Trim(), club.Trim(), function.Trim(), level.Trim());
                referees.Add(referee);
            }
        }

        return referees;
    }

    public void SaveToFile(string path, List<Referee> referees)
    {
        using StreamWriter sw = new StreamWriter(path, false, context.DefaultEncoding);
        sw.WriteLine(@"Jméno a příjmení;Klub;Třída;Funkce");

        foreach (Referee referee in referees)
        {
            List<string> values = [referee.Name, referee.Club, referee.Qualification, referee.Function];
            sw.WriteLine(values.Join(col => col ?? string.Empty, ';'));
        }
    }

    private Encoding GetEncoding(string filename)
    {
        using StreamReader? sr = new StreamReader(filename, context.DefaultEncoding, detectEncodingFromByteOrderMarks: true);
        // Encoding detection happens on the first read, so CurrentEncoding reports the detected
        // encoding only after Peek. Without a BOM, the default encoding stays.
        sr.Peek(); // You need this!
        Encoding? encoding = sr.CurrentEncoding ?? context.DefaultEncoding;

        return encoding;
    }
}
