/*
 * Hands the results of the chosen clubs to ISExporter, either to be written to a text file the
 * user picks or to be uploaded to the national results system. The clubs are looked up by ID in
 * the competition data.
 */
using System.Text;
using DataModel;
using DataModel.Stream.Export;

namespace SwimMeetManager.Views.Wpf.Services.Export;

/// <summary>
/// The results for the national results system (ISExporter): to a text file, or uploaded under
/// the competition's ID and token.
/// </summary>
public class TextResultsExportService : ITextResultsExportService
{
    private Core.Data.Lazy<DataContext> Context { get; } = new();
    private Core.Data.Lazy<IDialogService> DialogService { get; } = new();

    public void ExportToTextFile(IEnumerable<long> clubIds, Encoding encoding)
    {
        var path = DialogService.Value.ShowSaveFile("Výsledky.txt", new FileFilter("Textový soubor (*.txt)", "*.txt"));
        if (path == null)
        {
            return;
        }

        try
        {
            // A file needs no competition ID or token, so empty strings are passed; any failure
            // while writing is shown with its exception chain.
            new ISExporter(string.Empty, string.Empty).ExportResults(path, GetClubs(clubIds), encoding);
            DialogService.Value.ShowInfo($"Výsledky byly uloženy do souboru {path}.");
        }
        catch (Exception ex)
        {
            DialogService.Value.ShowError(ex, "Výsledky se nepodařilo uložit.");
        }
    }

    /// <summary>
    /// This is async void, so the caller does not wait for the upload; the success message appears
    /// only when ISExporter returns true.
    /// </summary>
    public async void ExportToIS(IEnumerable<long> clubIds, string? competitionId, string? competitionToken, Encoding encoding)
    {
        // ISExporter shows its own errors.
        if (await new ISExporter(competitionId!, competitionToken!).ExportToIS(GetClubs(clubIds), encoding))
        {
            DialogService.Value.ShowInfo($"Výsledky byly odeslány.");
        }
    }

    public async void TestConnection(string? competitionId, string? competitionToken)
    {
        await new ISExporter(competitionId!, competitionToken!).TestConnection();
    }

    /// <summary>
    /// The IDs are put in a set for the lookups; the clubs keep the competition data's order, and
    /// IDs with no matching club are dropped.
    /// </summary>
    private List<Club> GetClubs(IEnumerable<long> clubIds)
    {
        var ids = clubIds.ToHashSet();
        return Context.Value.Clubs.Where(x => ids.Contains(x.Id)).ToList();
    }
}
