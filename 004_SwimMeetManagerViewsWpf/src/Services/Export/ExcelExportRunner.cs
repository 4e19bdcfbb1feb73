/*
 * Shows the export progress dialog, which runs the given exporter, and reports the dialog's error
 * once it closes.
 */
using SwimMeetManager.Views.Wpf.Views.Export;

namespace SwimMeetManager.Views.Wpf.Services.Export;

/// <summary>
/// Runs a spreadsheet export in the export progress dialog, owned by the active window.
/// </summary>
internal static class ExcelExportRunner
{
    public static readonly FileFilter ExcelFilter = new("Sešit Excel (*.xlsx)", "*.xlsx");

    public static void Run(string title, IExcelExport exporter, IDialogService dialogService)
    {
        var view = new ExportProgressView
        {
            Owner = Application.Current.Windows.OfType<Window>().FirstOrDefault(x => x.IsActive) ?? Application.Current.MainWindow
        };
        view.ViewModel.ExportTitle = title;
        view.ViewModel.Exporter = exporter;
        // ShowDialog blocks until the progress dialog closes, so Error is read only after the
        // export has ended; a failure is shown with its exception chain under a fixed lead
        // message.
        view.ShowDialog();
        if (view.Error != null)
        {
            dialogService.ShowError(view.Error, "Export se nepodařil.");
        }
    }
}
