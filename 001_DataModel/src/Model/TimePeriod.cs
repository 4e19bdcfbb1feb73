using System.Globalization;
using System.Text.RegularExpressions;

namespace DataModel;

/// <summary>
/// A swim time in seconds, written as "mm:ss,hh" (the hundredths may also follow a dot).
/// </summary>
public readonly struct TimePeriod : IComparable<TimePeriod>, IEquatable<TimePeriod>
{
    private static readonly Regex Format = new(@"^(\d{2,}):(\d{2})[.,](\d{1,3})$", RegexOptions.Compiled);

    public TimePeriod(decimal time)
    {
        Time = time;
    }

    /// <summary>
    /// Empty text gives a zero time; other text must match <see cref="ParseExact"/> once its missing minutes are put in
    /// front, as timing devices write them ("30,12" is "00:30,12", "1:02,45" is "01:02,45").
    /// </summary>
    public TimePeriod(string? time)
    {
        Time = string.IsNullOrWhiteSpace(time) ? decimal.Zero : ParseExact((time.Contains(':') ? time.Trim() : "0:" + time.Trim()).PadLeft(8, '0')).Time;
    }

    /// <summary>
    /// Time in seconds.
    /// </summary>
    public decimal Time { get; }

    public static TimePeriod ParseExact(string? value)
    {
        var match = Format.Match(value?.Trim() ?? string.Empty);
        if (!match.Success)
        {
            throw new FormatException($"Čas '{value}' nemá formát mm:ss,hh.");
        }

        var minutes = int.Parse(match.Groups[1].Value, CultureInfo.InvariantCulture);
        var seconds = int.Parse(match.Groups[2].Value, CultureInfo.InvariantCulture);
        var fraction = decimal.Parse("0." + match.Groups[3].Value, CultureInfo.InvariantCulture);
        return new TimePeriod(minutes * 60 + seconds + fraction);
    }

    public static bool TryParseExact(string? value, out TimePeriod result)
    {
        try
        {
            result = ParseExact(value);
            return true;
        }
        catch (FormatException)
        {
            result = default;
            return false;
        }
    }

    public override string ToString() => ToString(2, ',');

    public string ToString(char separator) => ToString(2, separator);

    /// <summary>
    /// Writes the time with the given number of decimal places (1 to 3); further digits are cut off.
    /// </summary>
    public string ToString(int accuracy) => ToString(accuracy, ',');

    private string ToString(int accuracy, char separator)
    {
        accuracy = Math.Clamp(accuracy, 1, 3);
        var scale = (decimal)Math.Pow(10, accuracy);
        var total = decimal.Truncate(Time * scale);
        var fraction = (long)(total % scale);
        var wholeSeconds = (long)(total / scale);
        return string.Format(CultureInfo.InvariantCulture, "{0:00}:{1:00}{2}{3}", wholeSeconds / 60, wholeSeconds % 60, separator,
            fraction.ToString(new string('0', accuracy), CultureInfo.InvariantCulture));
    }

    public int CompareTo(TimePeriod other) => Time.CompareTo(other.Time);

    public bool Equals(TimePeriod other) => Time == other.Time;

    public override bool Equals(object? obj) => obj is TimePeriod other && Equals(other);

    public override int GetHashCode() => Time.GetHashCode();

    public static TimePeriod operator +(TimePeriod a, TimePeriod b) => new(a.Time + b.Time);

    public static TimePeriod operator -(TimePeriod a, TimePeriod b) => new(a.Time - b.Time);

    public static bool operator ==(TimePeriod a, TimePeriod b) => a.Time == b.Time;

    public static bool operator !=(TimePeriod a, TimePeriod b) => a.Time != b.Time;

    public static bool operator <(TimePeriod a, TimePeriod b) => a.Time < b.Time;

    public static bool operator >(TimePeriod a, TimePeriod b) => a.Time > b.Time;

    public static bool operator <=(TimePeriod a, TimePeriod b) => a.Time <= b.Time;

    public static bool operator >=(TimePeriod a, TimePeriod b) => a.Time >= b.Time;

    public static explicit operator TimePeriod(decimal time) => new(time);
}

/// <summary>
/// A time of day ("HH:mm") such as the start of a session.
/// </summary>
public class Time
{
    public Time()
    {
    }

    /// <summary>
    /// Text that is not "H:mm" gives midnight.
    /// </summary>
    public Time(string? value)
    {
        if (TimeSpan.TryParseExact(value?.Trim(), [@"h\:mm", @"hh\:mm", @"h\:mm\:ss", @"hh\:mm\:ss"], CultureInfo.InvariantCulture, out var span))
        {
            Hours = span.Hours;
            Minutes = span.Minutes;
        }
    }

    public int Hours { get; set; }

    public int Minutes { get; set; }

    public string TimeValue => ToString();

    /// <summary>
    /// The format gets the hours as {0} and the minutes as {1}.
    /// </summary>
    public string ToString(string format) => string.Format(CultureInfo.InvariantCulture, format, Hours, Minutes);

    public override string ToString() => ToString("{0:D2}:{1:D2}");
}
