/*
 * Writes the entries of each checked event, in sorted event order, to an .xlsx file. The column
 * choices, and whether all events go on one tab, are taken from the screen.
 */
using DataModel;
using DataModel.Excel;
using SwimMeetManager.Views.Wpf.ViewModels.Export;

namespace SwimMeetManager.Views.Wpf.Services.Export;

/// <summary>
/// The checked events' entries to a spreadsheet (EventStartListExcelExport); entries not seeded
/// into a heat only when reserves are asked for.
/// </summary>
public class EventStartListExportService : IExportService<ExportEventStartListViewModel>
{
    private Core.Data.Lazy<DataContext> Context { get; } = new();
    private Core.Data.Lazy<IDialogService> DialogService { get; } = new();

    public void ExportToFile(ExportEventStartListViewModel viewModel)
    {
        var events = Context.Value.Events.GetEventsSorted().Where(e => viewModel.Events.Any(x => x.IsChecked && x.Id == e.Id)).ToList();
        if (events.Count == 0)
        {
            DialogService.Value.ShowWarning($"Není vybrána žádná disciplína.");
            return;
        }

        var path = DialogService.Value.ShowSaveFile("Startovní listina.xlsx", ExcelExportRunner.ExcelFilter);
        if (path == null)
        {
            return;
        }

        var list = events.Select(evt =>
        {
            var eventEntries = new EventStartListExcelExport.EventEntries(evt);
            eventEntries.Entries.AddRange(evt.GetEntries()
                .Where(x => viewModel.ExportReserves || x.Heat != null)
                .OrderBy(x => x.Heat?.HeatNumber ?? int.MaxValue)
                .ThenBy(x => x.LineNumber));
            return eventEntries;
        }).ToList();

        ExcelExportRunner.Run("Export startovní listiny disciplín",
            new EventStartListExcelExport(path, list, viewModel.ExportBirthYear, viewModel.ExportGender, viewModel.ExportEntryTime,
                viewModel.ExportAccepted, viewModel.ExportCategory, viewModel.ExportHeatLane, viewModel.OneTab),
            DialogService.Value);
    }
}
