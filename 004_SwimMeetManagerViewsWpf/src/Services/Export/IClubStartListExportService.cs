/*
 * Gives the generic export service a distinct contract for the club start list view model, adding
 * no members.
 */
using SwimMeetManager.Views.Wpf.ViewModels.Export;

namespace SwimMeetManager.Views.Wpf.Services.Export {
    public interface IClubStartListExportService : IExportService<ExportClubStartListViewModel> {
    }
}
