namespace RalteVik.Omega;

/// <summary>
/// First frame of an OSM6 information: the race's state, the kind of time, the event, heat and
/// rank, and the lanes in use.
/// </summary>
public record OVM6Message1 : OVM6MessageBase
{
    public OVM6Message1(MessageType messageType, KindOfTime kindOfTime, TimeType timeType, int distance, int eventNumber, int heatNumber, int rank)
    {
        MessageType = messageType;
        KindOfTime = kindOfTime;
        TimeType = timeType;
        Distance = distance;
        EventNumber = eventNumber;
        HeatNumber = heatNumber;
        Rank = rank;
    }

    public MessageType MessageType { get; }

    public KindOfTime KindOfTime { get; }

    public TimeType TimeType { get; }

    /// <summary>
    /// Race distance in metres; 0 when the device does not send it.
    /// </summary>
    public int Distance { get; }

    public int EventNumber { get; }

    public int HeatNumber { get; }

    /// <summary>
    /// Place of the lane at this time; 0 where there is none (start, ready).
    /// </summary>
    public int Rank { get; }

    public List<PoolLane> UsedLanes { get; } = new();
}
