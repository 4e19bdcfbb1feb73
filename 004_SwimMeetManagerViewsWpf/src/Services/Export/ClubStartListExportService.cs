/*
 * For each checked club, in short-name order, collects the club's individual entries grouped by
 * event in the competition's sorted event order. The result is written to an .xlsx file with
 * optional birth year and gender columns.
 */
using DataModel;
using DataModel.Excel;
using SwimMeetManager.Views.Wpf.ViewModels.Export;

namespace SwimMeetManager.Views.Wpf.Services.Export;

/// <summary>
/// The checked clubs' individual entries, event by event, to a spreadsheet
/// (ClubStartListExcelExport); entries not seeded into a heat only when reserves are asked for.
/// </summary>
public class ClubStartListExportService : IClubStartListExportService
{
    private Core.Data.Lazy<DataContext> Context { get; } = new();
    private Core.Data.Lazy<IDialogService> DialogService { get; } = new();

    public void ExportToFile(ExportClubStartListViewModel viewModel)
    {
        var context = Context.Value;
        var clubs = context.Clubs.Where(c => viewModel.Clubs.Any(x => x.IsChecked && x.Id == c.Id)).OrderBy(c => c.ShortName).ToList();
        if (clubs.Count == 0)
        {
            DialogService.Value.ShowWarning($"Není vybrán žádný klub.");
            return;
        }

        var path = DialogService.Value.ShowSaveFile("Startovní listina klubů.xlsx", ExcelExportRunner.ExcelFilter);
        if (path == null)
        {
            return;
        }

        var list = new List<ClubStartListExcelExport.ClubEventEntries>();
        foreach (var club in clubs)
        {
            var clubEntries = new ClubStartListExcelExport.ClubEventEntries(club);
            foreach (var evt in context.Events.GetEventsSorted())
            {
                var eventEntries = new ClubStartListExcelExport.EventEntries(evt);
                // An entry is taken when its event and its competitor's club both match; with
                // reserves off, entries without a heat are left out. Within an event, entries are
                // sorted by the competitor's full name.
                eventEntries.Entries.AddRange(context.IndividualEntries
                    .Where(x => x.Event.Id == evt.Id && x.Competitor.Club.Id == club.Id && (viewModel.ExportReserves || x.Heat != null))
                    .OrderBy(x => x.Competitor.FullName));
                // Events where the club has no entries are not added; a club with no entries at
                // all is still exported, with an empty event list.
                if (eventEntries.Entries.Count > 0)
                {
                    clubEntries.EventEntries.Add(eventEntries);
                }
            }

            list.Add(clubEntries);
        }

        ExcelExportRunner.Run("Export startovní listiny klubů",
            new ClubStartListExcelExport(path, list, viewModel.ExportBirthYear, viewModel.ExportGender), DialogService.Value);
    }
}
