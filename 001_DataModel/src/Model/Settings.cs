using DataModel.Configuration;

namespace DataModel;

/// <summary>
/// The program's settings: application data, lists of distances, strokes, clubs, records and the points tables.
/// </summary>
public class Settings
{
    public string ApplicationName { get; set; } = "SwimMeetManager";
    public string? AssemblyVersion { get; set; }
    public string Web { get; set; } = string.Empty;
    public AppSettings App { get; set; } = new();
    public DistanceCollection Distances { get; set; } = [];
    public StrokeCollection Strokes { get; set; } = [];
    public List<ClubCounter> Clubs { get; set; } = [];
    public List<Records> Records { get; set; } = [];
    public List<Disqualification> Disqualifications { get; set; } = [];
    public List<FinaEventPoints> FinaPoints { get; set; } = [];
    public List<MastersPointsTable> MastersPoints { get; set; } = [];

    /// <summary>
    /// Name of the timing device's file of a heat, after the pattern of the settings: {0} is the event number, {1} the
    /// heat number.
    /// </summary>
    public string GetOmegaFileName(Heat heat)
    {
        var pattern = string.IsNullOrEmpty(App.OmegaFileNamePattern) ? "{0:000}{1:00}.txt" : App.OmegaFileNamePattern;
        return string.Format(pattern, heat.Event.EventNumber, heat.HeatNumber);
    }
}

/// <summary>
/// Base time of an event for points (1000 points for the base time).
/// </summary>
public class FinaEventPoints
{
    public FinaEventPoints(Distance distance, Stroke stroke, int poolLength, Gender gender, int exponent, TimePeriod baseTime)
    {
        Distance = distance;
        Stroke = stroke;
        PoolLength = poolLength;
        Gender = gender;
        Exponent = exponent;
        BaseTime = baseTime;
    }

    public Distance Distance { get; set; }
    public Stroke Stroke { get; set; }
    public int PoolLength { get; set; }
    public Gender Gender { get; set; }
    public int Exponent { get; set; }
    public TimePeriod BaseTime { get; set; }
}

/// <summary>
/// One version of the masters points tables.
/// </summary>
public class MastersPointsTable
{
    public int Version { get; set; }
    public MastersEventTimes EventTimes { get; set; } = [];
}

public class MastersEventTimes : List<MastersEventBaseTimes>
{
    public MastersEventBaseTimes? GetEventBaseTimes(int distanceLength, Stroke stroke, Gender gender, int poolLength)
        => this.FirstOrDefault(e => e.DistanceLength == distanceLength
            && string.Equals(e.Stroke, stroke.ShortName, StringComparison.Ordinal)
            && e.Gender == gender
            && e.PoolLength == poolLength);
}

/// <summary>
/// Base times of one event by age groups.
/// </summary>
public class MastersEventBaseTimes
{
    public int DistanceLength { get; set; }

    /// <summary>
    /// Short name of the stroke.
    /// </summary>
    public string Stroke { get; set; } = string.Empty;
    public Gender Gender { get; set; }
    public int PoolLength { get; set; }
    public List<MastersBaseTime> BaseTimes { get; set; } = [];
}

public class MastersBaseTime
{
    public int AgeFrom { get; set; }
    public int AgeTo { get; set; }
    public TimePeriod BaseTime { get; set; }
}

/// <summary>
/// A table of records (e.g. national records in a 25 m pool).
/// </summary>
public class Records
{
    public long Id { get; set; } = IdentityGenerator.NextId();
    public string Name { get; set; } = string.Empty;
    public string ShortName { get; set; } = string.Empty;
    public int PoolLength { get; set; }
    public bool Print { get; set; }
    public int? AgeFrom { get; set; }
    public int? AgeTo { get; set; }
    public List<Record> MenRecords { get; set; } = [];
    public List<Record> WomenRecords { get; set; } = [];
    public List<Record> MixRecords { get; set; } = [];
}

public class Record
{
    public long Id { get; set; } = IdentityGenerator.NextId();
    public string? FirstName { get; set; }
    public string? LastName { get; set; }
    public int BirthYear { get; set; }
    public string? Club { get; set; }
    public string? Place { get; set; }

    /// <summary>
    /// Name of the distance.
    /// </summary>
    public string? Distance { get; set; }

    /// <summary>
    /// Short name of the stroke.
    /// </summary>
    public string? Stroke { get; set; }
    public TimePeriod Time { get; set; }
    public int Year { get; set; }
}

public class Referee
{
    public Referee()
    {
    }

    public Referee(string name, string club, string function, string qualification)
    {
        Name = name;
        Club = club;
        Function = function;
        Qualification = qualification;
    }

    public long Id { get; set; } = IdentityGenerator.NextId();
    public string Name { get; set; } = string.Empty;
    public string Club { get; set; } = string.Empty;
    public string Function { get; set; } = string.Empty;
    public string Qualification { get; set; } = string.Empty;
}

public class Disqualification
{
    public Disqualification(string rule, string reason)
    {
        Rule = rule;
        Reason = reason;
    }

    public string Rule { get; set; }
    public string Reason { get; set; }

    public override string ToString() => $"{Rule} {Reason}".Trim();
}

/// <summary>
/// A club of the settings' club list, with its contacts.
/// </summary>
public class ClubCounter
{
    public string ShortName { get; set; } = string.Empty;
    public int WebId { get; set; }
    public string Name { get; set; } = string.Empty;
    public string Person { get; set; } = string.Empty;
    public string Address { get; set; } = string.Empty;
    public string Phone { get; set; } = string.Empty;
    public string Email { get; set; } = string.Empty;
    public string Web { get; set; } = string.Empty;
    public string Country { get; set; } = string.Empty;
    public string Region { get; set; } = string.Empty;
}
