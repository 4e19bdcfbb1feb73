namespace DataModel;

/// <summary>
/// Response object that declates result of loading entry from the LEN entry file line.
/// </summary>
public class LoadEntryLineResult
{
    /// <summary>
    /// Creates new instance.
    /// </summary>
    /// <param name="code">Result code.</param>
    /// <param name="line">File line.</param>
    /// <param name="description">Message that describes the result.</param>
    public LoadEntryLineResult(int code, string line, string description)
    {
        Code = code;
        Line = line;
        Description = description;
    }

    /// <summary>
    /// Result code.
    /// </summary>
    public int Code { get; }

    /// <summary>
    /// File line.
    /// </summary>
    public string Line { get; }

    /// <summary>
    /// Message that describes the result.
    /// </summary>
    public string Description { get; }

    /// <inheritdoc />
    public override string ToString() => Description ?? string.Empty;
}
