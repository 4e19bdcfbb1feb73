/*
 * Computes masters points for one swim once, at construction. It takes the base-time table whose
 * version matches from the resolved Settings and picks the age category's base time for the event,
 * gender and pool length. That base time is interpolated toward the next category's value, then
 * divided by the swim time and multiplied by 100.
 */
namespace DataModel;

public class MastersPointsCalculator
{
    private readonly Settings settings;
    private readonly Stroke stroke;
    private readonly Distance distance;
    private readonly Gender gender;
    private readonly int age;
    private readonly TimePeriod swimtTime;
    private readonly int pointsVersion;
    private readonly int poolLength;

    public MastersPointsCalculator(Event evt, int age, TimePeriod swimTime, int pointsVersion, int poolLength)
        : this(evt.Stroke, evt.Distance, evt.Gender, age, swimTime, pointsVersion, poolLength)
    {
    }

    public MastersPointsCalculator(Event evt, Competitor competitor, TimePeriod swimTime, int pointsVersion, int poolLength)
        : this(evt.Stroke, evt.Distance, competitor.Gender, competitor.Age, swimTime, pointsVersion, poolLength)
    {
    }

    public MastersPointsCalculator(Stroke stroke, Distance distance, Gender gender, int age, TimePeriod swimTime, int pointsVersion, int poolLength)
    {
        // Every constructor ends here, so Settings is resolved from the container for each
        // calculation.
        settings = SwimMeetManager.Core.Repository.Resolve<Settings>();
        this.stroke = stroke;
        this.distance = distance;
        this.gender = gender;
        this.age = age;
        this.swimtTime = swimTime;
        this.pointsVersion = pointsVersion;
        this.poolLength = poolLength;

        Points = GetPoints();
    }

    public double Points { get; }

    private double GetPoints()
    {
        // A zero time would divide by zero, and distances with more than one section are not
        // scored. Both give 0, as does any missing table entry below.
        if ( swimtTime.Time == decimal.Zero || distance.SectionCount > 1 )
        {
            return 0;
        }

        var points = settings.MastersPoints.FirstOrDefault(points => points.Version == pointsVersion);
        if ( points is null )
        {
            return 0;
        }

        var eventBaseTimes = points.EventTimes.GetEventBaseTimes(distance.Length, stroke, gender, poolLength);
        if ( eventBaseTimes is null )
        {
            return 0;
        }

        var baseTime = eventBaseTimes.BaseTimes.FirstOrDefault(bt => bt.AgeFrom <= age && bt.AgeTo >= age);
        if ( baseTime is null )
        {
            return 0;
        }

        // Example: category 35–39 with 60.0 and category 40–44 with 62.5 give timeStep 2.5/5 =
        // 0.5. Age 37 has yearCount 2, so the base is 61.0; a swim of 61.0 scores 100, and 64.0
        // scores about 95.3.
        var nextCategoryAge = baseTime.AgeTo + 1;
        var nextBaseTime = eventBaseTimes.BaseTimes.FirstOrDefault(bt => bt.AgeFrom <= nextCategoryAge && bt.AgeTo >= nextCategoryAge);
        if ( nextBaseTime is not null )
        {
            var timeStep = (double)(nextBaseTime.BaseTime.Time - baseTime.BaseTime.Time) / (baseTime.AgeTo - baseTime.AgeFrom + 1);
            var yearCount = age - baseTime.AgeFrom;
            var baseTimeValue = (double)baseTime.BaseTime.Time + timeStep * yearCount;

            return baseTimeValue / (double)swimtTime.Time * 100;
        }

        // The oldest category has no successor, so its base time is used without interpolation.
        return (double)baseTime.BaseTime.Time / (double)swimtTime.Time * 100;
    }
}
