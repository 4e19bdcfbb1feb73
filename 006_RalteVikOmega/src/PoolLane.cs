namespace RalteVik.Omega;

/// <summary>
/// A lane of the pool and whether the heat uses it.
/// </summary>
public record PoolLane(int Lane, bool Used);
