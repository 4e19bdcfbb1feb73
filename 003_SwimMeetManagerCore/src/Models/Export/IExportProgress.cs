/*
 * Exposes which export step a progress report describes, as one ExportProgressType value.
 */
namespace SwimMeetManager.Core.Models.Export
{
    public interface IExportProgress
    {
        ExportProgressType ProgressType { get; }
    }
}
