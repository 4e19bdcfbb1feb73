namespace RalteVik.Omega;

/// <summary>
/// Second frame of an OSM6 information: the time, with the lane and the lap it was taken in.
/// </summary>
public record OVM6Message2(TimeSpan Time, int Lane, int Lap) : OVM6MessageBase;
