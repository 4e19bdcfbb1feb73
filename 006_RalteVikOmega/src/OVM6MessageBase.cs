namespace RalteVik.Omega;

/// <summary>
/// One decoded OSM6 frame: <see cref="OVM6Message1"/> (what happened, in which event and heat)
/// or <see cref="OVM6Message2"/> (the time, lane and lap that go with it).
/// </summary>
public abstract record OVM6MessageBase;
