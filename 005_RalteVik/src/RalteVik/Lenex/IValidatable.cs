namespace RalteVik.Lenex;

/// <summary>
/// Marks model types whose properties carry Required and AcceptedValues rules.
/// </summary>
public interface IValidatable
{
}
