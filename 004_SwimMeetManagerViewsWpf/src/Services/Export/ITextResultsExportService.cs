using System.Text;

namespace SwimMeetManager.Views.Wpf.Services.Export;

/// <summary>
/// Exports the results of the given clubs for the national results system: to a text file, or
/// straight to the system under the competition's ID and token.
/// </summary>
public interface ITextResultsExportService
{
    void ExportToTextFile(IEnumerable<long> clubIds, Encoding encoding);

    void ExportToIS(IEnumerable<long> clubIds, string? competitionId, string? competitionToken, Encoding encoding);

    void TestConnection(string? competitionId, string? competitionToken);
}
