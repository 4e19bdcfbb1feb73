using DataModel;
using DataModel.Excel;
using SwimMeetManager.Views.Wpf.ViewModels.Export;

namespace SwimMeetManager.Views.Wpf.Services.Export;

/// <summary>
/// The checked club points tables (ClubPointsManager) to a spreadsheet (ClubPointsExcelExport).
/// An item's Id is the index of its club points definition (the editors'), or, when negative, a
/// table over all events for the item's gender, ranked by position points when only those are
/// asked for, else by FINA points.
/// </summary>
public class ClubPointsExportService(Func<IReadOnlyList<PointsClubSettings>> definitions) : IExportService<ExportClubPointsViewModel>
{
    private Core.Data.Lazy<DataContext> Context { get; } = new();
    private Core.Data.Lazy<IDialogService> DialogService { get; } = new();

    public void ExportToFile(ExportClubPointsViewModel viewModel)
    {
        var items = viewModel.ClubPoints.Where(x => x.IsChecked).ToList();
        if (items.Count == 0)
        {
            DialogService.Value.ShowWarning($"Není vybráno žádné bodování.");
            return;
        }

        var path = DialogService.Value.ShowSaveFile("Bodování klubů.xlsx", ExcelExportRunner.ExcelFilter);
        if (path == null)
        {
            return;
        }

        var pointsType = viewModel.ExportPositionPoints && !viewModel.ExportFinaPoints ? PointsType.Position : PointsType.Fina;
        var manager = new ClubPointsManager(Context.Value, new ResultsManager(Context.Value));
        var tables = items
            .Select(x => new ClubPointsTable(x.Name, manager.GetResults(x.Id >= 0
                ? definitions()[(int)x.Id]
                : new PointsClubSettings { Name = x.Name, Gender = x.Gender, PointsType = pointsType })))
            .ToList();
        var configuration = new ExportClubPointsConfiguration
        {
            ShowClubName = viewModel.ExportClubName,
            ShowFinaPoints = viewModel.ExportFinaPoints,
            ShowPositionPoints = viewModel.ExportPositionPoints,
            ShowEntryCount = viewModel.ExportEntryCount,
            ShowCompetitorsCount = viewModel.ExportCompetitorsCount,
            ShowAverageAge = viewModel.ExportAverageAge
        };
        ExcelExportRunner.Run("Export bodování klubů", new ClubPointsExcelExport(path, configuration, tables), DialogService.Value);
    }
}
