/*
 * Gives importers shared parsing helpers over the data context and localization manager. The
 * converters for gender, dates, integers and times fall back to defaults instead of throwing. A
 * line reader skips empty lines, and the Row type splits a line into trimmed columns. Subclasses
 * write to the context's competition through the Competition property.
 */
using System.Collections.ObjectModel;
using System.Globalization;
using System.Text.RegularExpressions;
using DataModel.Localizations;

namespace DataModel.Stream;

public abstract class ImportReader(Settings settings, ILocalizationManager localizationManager, DataContext context) : StreamBase(settings)
{
    protected readonly ILocalizationManager localizationManager = localizationManager;

    protected readonly DataContext context = context;

    protected CompetitionInfo Competition => context.Competition;

    /// <summary>
    /// "M" is male and "Z" is female, case ignored. Anything else, empty included, defaults to
    /// male.
    /// </summary>
    protected Gender ParseGender(string shortName)
    {
        return shortName.ToUpperInvariant() switch
        {
            "M" => Gender.Male,
            "Z" => Gender.Female,
            _ => Gender.Male
        };
    }

    /// <summary>
    /// Same mapping as ParseGender, except that unknown values mean a mixed event.
    /// </summary>
    protected Gender ParseGenderMix(string shortName)
    {
        return shortName.ToUpperInvariant() switch
        {
            "M" => Gender.Male,
            "Z" => Gender.Female,
            _ => Gender.Mix
        };
    }

    /// <summary>
    /// Tries the exact format with the invariant culture first, then a general parse in the current
    /// culture, and returns 1 Jan 1900 when both fail.
    /// </summary>
    protected DateTime ParseDate(string textDate, string format = "dd.MM.yyyy")
    {
        if (!DateTime.TryParseExact(textDate, format, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, out var date))
        {
            if (!DateTime.TryParse(textDate, out date))
            {
                date = new DateTime(1900, 1, 1);
            }
        }

        return date;
    }

    /// <summary>
    /// Unparseable text gives 0, which cannot be told apart from a real zero; ParseInt2 returns
    /// null instead.
    /// </summary>
    protected int ParseInt(string number)
    {
        int.TryParse(number, out var nb);
        return nb;
    }

    /// <summary>
    /// Puts a colon into the first run of four digits, e.g. "5432" → "54:32". Text without four
    /// consecutive digits is returned unchanged.
    /// </summary>
    protected string ParseTime(string time)
    {
        Regex regex = new(@"(\d{2})(\d{2})", RegexOptions.Compiled);
        if (regex.IsMatch(time))
        {
            Match match = regex.Match(time);
            string timeSec = match.Groups[1].Value;
            string timeLB = match.Groups[2].Value;
            return $"{timeSec}:{timeLB}";
        }

        return time;
    }

    /// <summary>
    /// Returns the next non-empty line, trimmed, and moves offset past it. When the lines run out
    /// it returns an empty string. Whitespace-only lines are not skipped; they come back empty.
    /// </summary>
    protected string GetNextLine(string[] lines, ref int offset)
    {
        string line = string.Empty;
        while (offset < lines.Length)
        {
            line = lines[offset++];
            if (!string.IsNullOrEmpty(line))
            {
                break;
            }
        }

        return line?.Trim() ?? string.Empty;
    }

    protected int? ParseInt2(string text)
    {
        if (int.TryParse(text, out int value))
        {
            return value;
        }

        return null;
    }

    /// <summary>
    /// Splits a line on the separator and trims quotes and spaces from each cell; a null line
    /// yields one empty column. The indexer throws for an out-of-range column.
    /// </summary>
    protected class Row
    {
        public Row(string line, char separator)
        {
            Line = line ?? string.Empty;
            string[] cls = Line.Split(separator);

            for (int i = 0; i < cls.Length; i++)
            {
                cls[i] = cls[i].Trim('\"', ' ');
            }

            Columns = new ReadOnlyCollection<string>([.. cls]);
        }

        public ReadOnlyCollection<string> Columns { get; }

        public string Line { get; }

        public string this[int i]
        {
            get
            {
                if (i < 0 || i >= Columns.Count)
                {
                    throw new IndexOutOfRangeException($"Index {i} is out of bounds 0-{Columns.Count - 1}");
                }

                return Columns[i];
            }
        }
    }
}
