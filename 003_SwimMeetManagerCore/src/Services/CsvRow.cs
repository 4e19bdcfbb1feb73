using System.Text;

// The callers name this namespace (not SwimMeetManager.Core.Services).
namespace SwimMeetManager.Services;

/// <summary>
/// One line of a CSV file, built cell by cell. Text cells are always written in double quotes
/// (a quote inside is doubled); other cells are written as they are, and quoted only when they
/// hold the separator, a quote or a line break. A null value gives an empty cell.
/// </summary>
public class CsvRow
{
    private readonly List<(string Value, bool IsText)> cells = new();

    public void Add(object? value)
    {
        cells.Add((Convert.ToString(value) ?? string.Empty, false));
    }

    public void Add(DateTime date, string format)
    {
        cells.Add((date.ToString(format), false));
    }

    public void AddText(object? value)
    {
        cells.Add((Convert.ToString(value) ?? string.Empty, true));
    }

    public void AddTextColumns(IEnumerable<string> values)
    {
        foreach (string value in values)
        {
            AddText(value);
        }
    }

    public string GetLine(char separator)
    {
        StringBuilder line = new();

        for (int i = 0; i < cells.Count; i++)
        {
            if (i > 0)
            {
                line.Append(separator);
            }

            (string value, bool isText) = cells[i];

            if (isText || value.IndexOfAny([separator, '"', '\r', '\n']) >= 0)
            {
                line.Append('"').Append(value.Replace("\"", "\"\"")).Append('"');
            }
            else
            {
                line.Append(value);
            }
        }

        return line.ToString();
    }
}
