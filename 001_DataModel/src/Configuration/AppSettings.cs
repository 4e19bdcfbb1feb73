/*
 * Holds the program's settings as plain classes, each kept as a part in its own settings file: the
 * main AppSettings object and lists of distances, strokes, disqualification reasons, clubs,
 * records tables, FINA base times and masters points tables. Every part implements IConfiguration,
 * so loading code can call Initialize on it after reading. Among the classes here, only
 * AppSettings gives Initialize a body; OnBeforeSerialization is empty everywhere. The FINA and
 * masters items keep their times as text and turn into the domain's points types only on request,
 * with each text parsed by TimePeriod.
 */
namespace DataModel.Configuration;

/// <summary>
/// A part of the settings kept in its own file.
/// </summary>
public interface IConfiguration
{
    /// <summary>
    /// Called after loading (or making a default), to fill what the file left out.
    /// </summary>
    void Initialize();

    /// <summary>
    /// This is a no-op in every implementation here. ConfigurationList makes it virtual so that a
    /// list type can override it.
    /// </summary>
    void OnBeforeSerialization();
}

public class AppSettings : IConfiguration
{
    public int BackupCount { get; set; }
    public int BackupInterval { get; set; }
    public string FinaPointsName { get; set; } = string.Empty;
    public string LastCompetitionPath { get; set; } = string.Empty;
    public bool LightMode { get; set; }
    public string Localization { get; set; } = string.Empty;
    public int MastersPoints { get; set; }
    public string MastersPointsPath { get; set; } = string.Empty;
    public string DisqualificationsFilePath { get; set; } = string.Empty;
    public bool MoveCursorToNextHeat { get; set; }
    public string OmegaFileNamePattern { get; set; } = string.Empty;
    public string OmegaFolderPath { get; set; } = string.Empty;
    public string OmegaBackupFolderPath { get; set; } = string.Empty;
    /// <summary>
    /// These are the limits of the three performance classes. The results export checks class 1
    /// first and takes the first class whose positive limit the FINA points reach, so a limit of 0
    /// switches that class off.
    /// </summary>
    public int ResultClass1Limit { get; set; }
    public string ResultClass1Name { get; set; } = string.Empty;
    public int ResultClass2Limit { get; set; }
    public string ResultClass2Name { get; set; } = string.Empty;
    public int ResultClass3Limit { get; set; }
    public string ResultClass3Name { get; set; } = string.Empty;
    public bool SelectAllCategories { get; set; }
    /// <summary>
    /// Defaults to the date the object is constructed, with no time part, so a freshly made default
    /// carries the day it was created.
    /// </summary>
    public DateTime TimeStamp { get; set; } = DateTime.Today;
    public UpdateOption UpdateOption { get; set; }
    public DateTime LastNewsDate { get; set; } = new(1970, 1, 1);
    public bool ShowWebNews { get; set; }
    /// <summary>
    /// Starts as an empty instance, but the property can still be set to null after construction,
    /// and Initialize repairs that case.
    /// </summary>
    public OnlineResultsSettings OnlineResultsSettings { get; set; } = new();
    public bool ShowFinalA { get; set; }
    public bool KeepHeatNumbers { get; set; }
    public bool PreviewPlaceholders { get; set; }
    public string RecordsUrl { get; set; } = string.Empty;
    public bool IsAutoXmlExportEnabled { get; set; }
    public string AutoXmlExportFilePath { get; set; } = string.Empty;

    /// <summary>
    /// Base address of the national results system (the results export uploads there).
    /// </summary>
    public string ResultsSystemUrl { get; set; } = string.Empty;

    public void Initialize()
    {
        // Replaces a null left after loading, so later code can read OnlineResultsSettings.Enabled
        // and Url without a null check.
        OnlineResultsSettings ??= new OnlineResultsSettings();
    }

    public void OnBeforeSerialization()
    {
    }
}

public class OnlineResultsSettings
{
    public bool Enabled { get; set; }
    public string Url { get; set; } = string.Empty;
}

/// <summary>
/// A list kept in its own settings file.
/// </summary>
public abstract class ConfigurationList<T> : List<T>, IConfiguration
{
    /// <summary>
    /// The base hooks do nothing, and the concrete lists below inherit them unchanged.
    /// </summary>
    public virtual void Initialize()
    {
    }

    public virtual void OnBeforeSerialization()
    {
    }
}

/// <summary>
/// Like the other lists here, this is only a List&lt;T&gt; of its item type that also satisfies
/// IConfiguration, so it can be stored as a settings part of its own.
/// </summary>
public class DistancesList : ConfigurationList<DistanceItem>;

public class StrokeItem
{
    public string Name { get; set; } = string.Empty;
    public string ShortName { get; set; } = string.Empty;
    public string CstvShortName { get; set; } = string.Empty;
    public StrokeType StrokeType { get; set; }

    public override string ToString() => Name;
}

public class StrokesList : ConfigurationList<StrokeItem>;

public class DisqualificationItem
{
    public long Id { get; set; }
    public string Rule { get; set; } = string.Empty;
    public string Reason { get; set; } = string.Empty;
}

public class DisqualificationList : ConfigurationList<DisqualificationItem>;

public class ClubItem
{
    public string ShortName { get; set; } = string.Empty;
    public string Name { get; set; } = string.Empty;
    public string Address { get; set; } = string.Empty;
    public string Person { get; set; } = string.Empty;
    public string Phone { get; set; } = string.Empty;
    public string Email { get; set; } = string.Empty;
    public string WebUrl { get; set; } = string.Empty;
    public int WebId { get; set; }
    public string Country { get; set; } = string.Empty;
    public string Region { get; set; } = string.Empty;
}

public class ClubsList : ConfigurationList<ClubItem>;

public class RecordItem
{
    public long Id { get; set; }
    public string FirstName { get; set; } = string.Empty;
    public string LastName { get; set; } = string.Empty;
    public int BirthYear { get; set; }
    public string Club { get; set; } = string.Empty;
    public string Place { get; set; } = string.Empty;
    public string Distance { get; set; } = string.Empty;
    public string Stroke { get; set; } = string.Empty;

    /// <summary>
    /// Swim time as text ("mm:ss,hh").
    /// </summary>
    public string Time { get; set; } = string.Empty;
    public int Year { get; set; }
}

public class RecordsTableItem
{
    public long Id { get; set; }
    public string Name { get; set; } = string.Empty;
    public string ShortName { get; set; } = string.Empty;
    public int PoolLength { get; set; }
    public bool Print { get; set; }
    /// <summary>
    /// Either bound of the table's age range may be null.
    /// </summary>
    public int? AgeFrom { get; set; }
    public int? AgeTo { get; set; }
    /// <summary>
    /// Records are kept in three separate lists, one per gender group, and each list starts empty.
    /// </summary>
    public List<RecordItem> MenRecords { get; set; } = [];
    public List<RecordItem> WomenRecords { get; set; } = [];
    public List<RecordItem> MixRecords { get; set; } = [];
}

public class RecordsList : ConfigurationList<RecordsTableItem>;

/// <summary>
/// Base time of an individual event for FINA points (1000 points for the base time): distance length, stroke short name
/// and the time as text ("mm:ss,hh").
/// </summary>
public class FinaPointsItem
{
    public int DistanceLength { get; set; }
    public string Stroke { get; set; } = string.Empty;
    public Gender Gender { get; set; }
    public int PoolLength { get; set; }
    public int Exponent { get; set; }
    public string BaseTime { get; set; } = string.Empty;

    /// <summary>
    /// Builds the domain event with a distance named after its length, such as "100 m", and a
    /// stroke whose first two constructor arguments are both the stored stroke text.
    /// FinaPointsCalculator.FindBaseTime matches the stroke short name with an ordinal comparison,
    /// so this text must equal the events' short name exactly, including case. BaseTime is parsed
    /// from its text form by TimePeriod.
    /// </summary>
    public FinaEventPoints ToFinaEventPoints() => new(new DataModel.Distance($"{DistanceLength} m", DistanceLength, 0, true, DistanceType.Fina, 1),
        new Stroke(Stroke, Stroke, string.Empty, StrokeType.Fina), PoolLength, Gender, Exponent, new TimePeriod(BaseTime));
}

public class FinaPointsList : ConfigurationList<FinaPointsItem>;

/// <summary>
/// One version of the masters points tables, in the shape of <see cref="MastersPointsTable"/> with the times as text.
/// </summary>
public class MastersPointsItem
{
    public int Version { get; set; }
    public List<MastersEventItem> EventTimes { get; set; } = [];

    /// <summary>
    /// Builds a new table with new lists of events and base times, so later edits to this item's
    /// lists do not reach the returned table. Each base time text is parsed into a TimePeriod.
    /// </summary>
    public MastersPointsTable ToMastersPointsTable() => new()
    {
        Version = Version,
        EventTimes = [.. EventTimes.Select(e => new MastersEventBaseTimes
        {
            DistanceLength = e.DistanceLength,
            Stroke = e.Stroke,
            Gender = e.Gender,
            PoolLength = e.PoolLength,
            BaseTimes = e.BaseTimes.Select(b => new MastersBaseTime { AgeFrom = b.AgeFrom, AgeTo = b.AgeTo, BaseTime = new TimePeriod(b.BaseTime) }).ToList()
        })]
    };
}

public class MastersEventItem
{
    public int DistanceLength { get; set; }
    public string Stroke { get; set; } = string.Empty;
    public Gender Gender { get; set; }
    public int PoolLength { get; set; }
    /// <summary>
    /// Holds the event's age bands, each with its own base time stored as text.
    /// </summary>
    public List<MastersBaseTimeItem> BaseTimes { get; set; } = [];
}

public class MastersBaseTimeItem
{
    public int AgeFrom { get; set; }
    public int AgeTo { get; set; }
    public string BaseTime { get; set; } = string.Empty;
}

public class MastersPointsList : ConfigurationList<MastersPointsItem>;
