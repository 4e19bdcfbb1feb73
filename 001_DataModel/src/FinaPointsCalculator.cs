namespace DataModel;

/// <summary>
/// Points of a swim time over the base times the settings hold (1000 points for the base time):
/// points = 1000 × (base time / time) ^ exponent, and back from points to the time that gives them.
/// </summary>
public static class FinaPointsCalculator
{
    public static FinaEventPoints? FindBaseTime(Settings settings, Distance distance, Stroke stroke, Gender gender, int poolLength)
    {
        return settings.FinaPoints.FirstOrDefault(p => p.Distance.Length == distance.Length
            && p.Distance.SectionCount == distance.SectionCount
            && string.Equals(p.Stroke.ShortName, stroke.ShortName, StringComparison.Ordinal)
            && p.Gender == gender
            && p.PoolLength == poolLength);
    }

    public static int GetPoints(FinaEventPoints basePoints, TimePeriod time)
    {
        return time.Time <= 0 ? 0 : (int)(1000 * Math.Pow((double)(basePoints.BaseTime.Time / time.Time), basePoints.Exponent));
    }

    /// <summary>
    /// The time, in hundredths, that gives the points; zero for no points.
    /// </summary>
    public static TimePeriod GetTime(FinaEventPoints basePoints, int points)
    {
        if (points <= 0)
        {
            return default;
        }

        var seconds = (double)basePoints.BaseTime.Time / Math.Pow(points / 1000.0, 1.0 / basePoints.Exponent);
        return new TimePeriod(Math.Round((decimal)seconds, 2));
    }
}
