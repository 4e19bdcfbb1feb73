namespace SwimMeetManager.Views.Wpf.Services.Export;

/// <summary>
/// Saves what an export screen's view model selects to a file.
/// </summary>
public interface IExportService<in T>
{
    void ExportToFile(T viewModel);
}
