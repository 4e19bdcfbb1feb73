namespace RalteVik.Lenex;

/// <summary>
/// Marks a value as required; with a Context pattern it is required only where the validation path
/// matches that pattern.
/// </summary>
[AttributeUsage(AttributeTargets.Property)]
public class RequiredAttribute : Attribute
{
    public string? Context { get; set; }
}

/// <summary>
/// Lists the XML texts a value may take.
/// </summary>
[AttributeUsage(AttributeTargets.Property)]
public class AcceptedValuesAttribute : Attribute
{
    public string[] Values { get; set; } = [];
}
