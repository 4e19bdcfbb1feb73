namespace RalteVik.Omega;

/// <summary>
/// The protocol the timing device sends: OSM6 frames or SwimTime records.
/// </summary>
public enum InputType
{
    OSM6,
    SwimTime
}
