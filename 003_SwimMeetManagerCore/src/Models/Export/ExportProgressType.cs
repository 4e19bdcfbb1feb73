namespace SwimMeetManager.Core.Models.Export;

/// <summary>
/// Values start at 1, so default(ExportProgressType) (0) is not a named step. RowFinished (7) sorts
/// before RowStarted (8), so the numbers do not follow step order.
/// </summary>
public enum ExportProgressType : int
{
    ExportStarted = 1,
    ExportFinished = 2,
    TableExportStarted = 3,
    TableExportFinished = 4,
    RowsExportStarted = 5,
    RowsExportFinished = 6,
    RowFinished = 7,
    RowStarted = 8,
}
