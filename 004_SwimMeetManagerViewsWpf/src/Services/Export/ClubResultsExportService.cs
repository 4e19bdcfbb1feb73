/*
 * Exports the results of the clubs checked on the export screen to an .xlsx file. It warns and
 * stops when no club is checked, then asks for the file path. It builds one result set per club
 * with ClubResultsManager and hands them, with the screen's column choices, to the export runner.
 */
using DataModel;
using DataModel.Data;
using DataModel.Excel;
using DataModel.Localizations;
using SwimMeetManager.Views.Wpf.ViewModels.Export;

namespace SwimMeetManager.Views.Wpf.Services.Export;

/// <summary>
/// The checked clubs' results (ClubResultsManager) to a spreadsheet (ClubResultsExcelExport).
/// </summary>
public class ClubResultsExportService : IClubResultsExportService
{
    private Core.Data.Lazy<DataContext> Context { get; } = new();
    private Core.Data.Lazy<IDialogService> DialogService { get; } = new();
    private Core.Data.Lazy<ILocalizationManager> LocalizationManager { get; } = new();

    public void ExportToFile(ExportClubResultsViewModel viewModel)
    {
        // Clubs come from the competition data and are kept only when a checked screen item has
        // the same Id; they are sorted by short name, which is also the order of the exported
        // results.
        var clubs = Context.Value.Clubs.Where(c => viewModel.Clubs.Any(x => x.IsChecked && x.Id == c.Id)).OrderBy(c => c.ShortName).ToList();
        if (clubs.Count == 0)
        {
            DialogService.Value.ShowWarning($"Není vybrán žádný klub.");
            return;
        }

        var path = DialogService.Value.ShowSaveFile("Výsledky klubů.xlsx", ExcelExportRunner.ExcelFilter);
        if (path == null)
        {
            return;
        }

        var manager = new ClubResultsManager(Context.Value);
        // Positions are set on the manager before any GetResults call below, and only when the
        // position column is exported.
        if (viewModel.ExportPosition)
        {
            manager.SetPositions(viewModel.PositionType);
        }

        var configuration = new ExportClubResultsConfiguration
        {
            ExportRelays = viewModel.ExportRelays,
            SeparatePages = viewModel.SeparateBookmarks,
            ShowBirthYear = viewModel.ExportBirthYear,
            ShowEntryTime = viewModel.ExportEntryTime,
            ShowFinaPoints = viewModel.ExportFinaPoints,
            ShowGender = viewModel.ExportGender,
            ShowHeatLane = viewModel.ExportHeatLane,
            ShowImprovement = viewModel.ExportTimeIncrease,
            ShowMastersPoints = viewModel.ExportMastersPoints,
            ShowPosition = viewModel.ExportPosition
        };
        // Gives one result set per club, in the short-name order set above.
        var results = clubs.Select(manager.GetResults).ToList();
        ExcelExportRunner.Run("Export výsledků klubů", new ClubResultsExcelExport(path, LocalizationManager.Value, configuration, results), DialogService.Value);
    }
}
