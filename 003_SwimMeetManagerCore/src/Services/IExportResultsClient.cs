using System.Text;

namespace SwimMeetManager.Core.Services;

/// <summary>
/// Client of the national results system. Refusals and failures of the system are thrown as
/// <see cref="ExportResultsException"/>, whose message is meant for the user.
/// </summary>
public interface IExportResultsClient
{
    /// <summary>
    /// Returns when results were last uploaded to the competition, or null when none were.
    /// </summary>
    Task<DateTime?> GetLastUpdate(string competitionId, string token);

    /// <summary>
    /// Uploads the results file content to the competition, encoded with the given encoding.
    /// </summary>
    Task ExportResults(string content, string competitionId, string token, Encoding encoding);
}
