namespace SwimMeetManager.Core.Models.Export;

/// <summary>
/// Values start at 1, so default(ExportProgressType) (0) is not a named step. RowFinished (7) sorts
/// before RowStarted (8), so the numbers do not follow step order.
/// The progress dialog and the spreadsheet exporters name the same steps in their own words; those
/// names are the same values under another name, so a report is read as the step it was sent as.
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

    // The dialog's names: the value is the number of tables, the table's 1-based index, the
    // number of rows in the table or the rows done; the end of the export lets the dialog close.
    ProgressPrimaryMaximum = ExportStarted,
    ProgressFinished = ExportFinished,
    TableName = TableExportStarted,
    TableNameProgressMaximum = RowsExportStarted,
    TableNameProgress = RowFinished,

    // The exporters' names. They report Cancelled as their last step whether cancelled or not.
    IndeterminateStart = ExportStarted,
    ItemStart = TableExportStarted,
    ItemEnd = TableExportFinished,
    Cancelled = ExportFinished,
}
