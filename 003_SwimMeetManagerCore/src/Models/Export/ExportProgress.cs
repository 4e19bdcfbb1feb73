namespace SwimMeetManager.Core.Models.Export;

/// <summary>
/// One step of an export: which step, a value (a count or an index) and the name of the item.
/// </summary>
public class ExportProgress : IExportProgress
{
    public ExportProgress(ExportProgressType type, int value, string? name = null)
    {
        ProgressType = type;
        Value = value;
        Name = name;
    }

    public ExportProgressType ProgressType { get; }

    public int Value { get; }

    public string? Name { get; }
}
