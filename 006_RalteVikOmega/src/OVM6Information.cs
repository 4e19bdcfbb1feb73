namespace RalteVik.Omega;

/// <summary>
/// One piece of timing information: an <see cref="OVM6Message1"/> with the
/// <see cref="OVM6Message2"/> that followed it.
/// </summary>
public record OVM6Information(OVM6Message1 Message1, OVM6Message2 Message2);
