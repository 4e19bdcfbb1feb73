namespace SwimMeetManager.Core.Data;

/// <summary>
/// One file type offered by the open and save dialogs: its description and its pattern (e.g. "*.csv").
/// </summary>
public class FileFilter
{
    public FileFilter(string pattern)
        : this(pattern, pattern)
    {
    }

    public FileFilter(string description, string pattern)
    {
        Description = description;
        Pattern = pattern;
    }

    public string Description { get; }

    public string Pattern { get; }
}
