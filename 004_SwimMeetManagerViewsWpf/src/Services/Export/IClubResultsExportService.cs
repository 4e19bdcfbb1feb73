/*
 * Gives the generic export service a distinct contract for the club results view model, adding no
 * members.
 */
using SwimMeetManager.Views.Wpf.ViewModels.Export;

namespace SwimMeetManager.Views.Wpf.Services.Export {
    public interface IClubResultsExportService : IExportService<ExportClubResultsViewModel> {
    }
}
