/*
 * Writes the results of the checked events to an .xlsx file, in the competition's sorted event
 * order and not in the order they were checked. ResultsManager makes one EventResultsTable per
 * event. The export also receives the app settings and whether all events share one bookmark.
 */
using DataModel;
using DataModel.Excel;
using SwimMeetManager.Views.Wpf.ViewModels.Export;

namespace SwimMeetManager.Views.Wpf.Services.Export;

/// <summary>
/// The checked events' results (ResultsManager) to a spreadsheet (EventResultsExcelExport): with
/// each event's own print settings and grouping, or with those chosen on the screen.
/// </summary>
public class EventResultsExportService : IEventResultsExportService
{
    private Core.Data.Lazy<DataContext> Context { get; } = new();
    private Core.Data.Lazy<Settings> Settings { get; } = new();
    private Core.Data.Lazy<IDialogService> DialogService { get; } = new();

    public void ExportToFile(ExportEventResultsViewModel viewModel)
    {
        var events = Context.Value.Events.GetEventsSorted().Where(e => viewModel.Events.Any(x => x.IsChecked && x.Id == e.Id)).ToList();
        if (events.Count == 0)
        {
            DialogService.Value.ShowWarning($"Není vybrána žádná disciplína.");
            return;
        }

        var path = DialogService.Value.ShowSaveFile("Výsledky disciplín.xlsx", ExcelExportRunner.ExcelFilter);
        if (path == null)
        {
            return;
        }

        // With Custom, every event shares the one settings object built from the screen's check
        // boxes and is grouped by the screen's grouping. Otherwise the screen's choices are
        // ignored, and each event uses its own stored print settings.
        var custom = viewModel.PrintSettingsType == PrintSettingsType.Custom;
        var customSettings = new EventPrintResultsSettings
        {
            PrintBirthYear = viewModel.ExportBirthYear,
            PrintFinaPoints = viewModel.ExportFinaPoints,
            PrintMastersPoints = viewModel.ExportMastersPoints,
            PrintResultClass = viewModel.ExportResultClass,
            PrintPositionPoints = viewModel.ExportPositionPoints,
            PrintDelay = viewModel.ExportDelay,
            PrintHeat = viewModel.ExportHeatLane,
            PrintCategories = viewModel.ExportCategory,
            PrintDisqualification = viewModel.ExportDisqualification,
            PrintSplits = viewModel.ExportSplits,
            PrintSplitPosition = viewModel.ExportSplitPosition
        };
        // One manager serves every event.
        var manager = new ResultsManager(Context.Value);
        var tables = events
            .Select(e => custom
                ? new EventResultsTable(manager.GetResults(e, viewModel.ResultsGrouping), customSettings)
                : new EventResultsTable(manager.GetResults(e), e.PrintSettings.PrintResultsSettings))
            .ToList();
        ExcelExportRunner.Run("Export výsledků disciplín", new EventResultsExcelExport(path, tables, viewModel.OneBookmark, Settings.Value.App), DialogService.Value);
    }
}
