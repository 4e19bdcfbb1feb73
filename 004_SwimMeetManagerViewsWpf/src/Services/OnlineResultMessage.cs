namespace SwimMeetManager.Views.Wpf.Services;

/// <summary>
/// One information from the timing device: the race state, what the time stands for and how it
/// was taken, with the event, heat, lane, lap, rank and time it concerns.
/// </summary>
public class OnlineResultMessage
{
    public required OnlineMessageType MessageType { get; init; }

    public required OnlineKindOfTime KindOfTime { get; init; }

    public required OnlineTimeType TimeType { get; init; }

    public int EventNumber { get; init; }

    public int HeatNumber { get; init; }

    public int Lane { get; init; }

    public int CurrentLap { get; init; }

    public int Rank { get; init; }

    /// <summary>
    /// The time as the device shows it.
    /// </summary>
    public string Time { get; init; } = string.Empty;

    public TimeSpan TimeSpan { get; init; }
}

/// <summary>
/// State of the race a message reports.
/// </summary>
public sealed class OnlineMessageType
{
    public static readonly OnlineMessageType Ready = new("Připraveno");
    public static readonly OnlineMessageType Online = new("Probíhá");
    public static readonly OnlineMessageType OfficialEnd = new("Oficiální konec");
    public static readonly OnlineMessageType PreviousResults = new("Předchozí výsledky");
    public static readonly OnlineMessageType PreviousResultsBackup = new("Předchozí výsledky (záloha)");

    private OnlineMessageType(string text) => Text = text;

    public string Text { get; }

    public bool IsReady => this == Ready;

    public bool IsOnline => this == Online;

    public bool IsOfficialEnd => this == OfficialEnd;

    public bool IsPreviousResults => this == PreviousResults;

    public bool IsPreviousResultsBackup => this == PreviousResultsBackup;
}

/// <summary>
/// What a message's time stands for.
/// </summary>
public sealed class OnlineKindOfTime
{
    public static readonly OnlineKindOfTime Start = new("Start");
    public static readonly OnlineKindOfTime SplitTime = new("Mezičas");
    public static readonly OnlineKindOfTime Finish = new("Cíl");
    public static readonly OnlineKindOfTime ReactionTime = new("Reakční čas");
    public static readonly OnlineKindOfTime TakeOverTime = new("Čas předávky");

    private OnlineKindOfTime(string text) => Text = text;

    public string Text { get; }

    public bool IsStart => this == Start;

    public bool IsFinish => this == Finish;

    public bool IsReactionTime => this == ReactionTime;

    public bool IsTakeOverTime => this == TakeOverTime;
}

/// <summary>
/// How a message's time was taken.
/// </summary>
public sealed class OnlineTimeType
{
    public static readonly OnlineTimeType AutomaticTime = new("Automatický");
    public static readonly OnlineTimeType ManualTime = new("Ruční");

    private OnlineTimeType(string text) => Text = text;

    public string Text { get; }
}
