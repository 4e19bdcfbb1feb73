/*
 * Fills and opens the export dialogs of the main window. Helpers turn the context's clubs,
 * regions, countries, sessions and events into the items each dialog chooses from, and most
 * dialogs then export on their own. The CSV results dialog instead gets an ExportAction built
 * here, while the Omega CSV and entries summary exports ask for a path and write at once.
 * ExportXmlAutomatically is shared with the competition and editors code, and LoadHeat hooks it,
 * together with the Omega heat backup, into the heat editor's close.
 */
using DataModel;
using DataModel.Excel;
using DataModel.Services;
using DataModel.Stream.Export;
using SwimMeetManager.Core.Extensions;
using SwimMeetManager.Views.Wpf.Services.Export;
using SwimMeetManager.Views.Wpf.ViewModels.Export;
using SwimMeetManager.Views.Wpf.Views.Export;

namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// The export menu: each screen gets the competition's clubs or events to choose from; its export
/// runs through the service registered for it (App) or the action set here.
/// </summary>
public partial class MainViewModel
{
    public RelayCommand ExportClubResultsCommand => new(_ => OpenExportClubResults(), _ => IsCompetitionOpen);

    public RelayCommand ExportClubStartListCommand => new(_ => OpenExportClubStartList(), _ => IsCompetitionOpen);

    public RelayCommand ExportEventStartListCommand => new(_ => OpenExportEventStartList(), _ => IsCompetitionOpen);

    public RelayCommand ExportClubPointsCommand => new(_ => OpenExportClubPoints(), _ => IsCompetitionOpen);

    public RelayCommand ExportEventResultsCommand => new(_ => OpenExportEventResults(), _ => IsCompetitionOpen);

    public RelayCommand ExportCsvEventResultsCommand => new(_ => OpenExportCsvEventResults(), _ => IsCompetitionOpen);

    public RelayCommand ExportResultsCommand => new(_ => OpenExportResults(), _ => IsCompetitionOpen);

    public RelayCommand ExportOmegaCsvCommand => new(_ => ExportOmegaCsv(), _ => IsCompetitionOpen);

    public RelayCommand ExportEntriesSummaryCommand => new(_ => ExportEntriesSummary(), _ => IsCompetitionOpen);

    /// <summary>
    /// One item per club, in context order.
    /// </summary>
    private IEnumerable<ClubItemViewModel> GetClubItems()
    {
        return Context.Value.Clubs.Select(x => new ClubItemViewModel(x.Id, x.ShortName, x.Name, x.Country, x.Region));
    }

    /// <summary>
    /// Distinct, non-empty regions of the clubs, sorted; clubs without a region add nothing.
    /// </summary>
    private IEnumerable<string> GetRegions()
    {
        return Context.Value.Clubs.Select(x => x.Region).Where(x => !string.IsNullOrEmpty(x)).Distinct().Order();
    }

    /// <summary>
    /// Sessions keep context order and events follow GetEventsSorted. Each event is labelled like
    /// "3. name" and tied to its session by Id, or by 0 and an empty name when it has none.
    /// </summary>
    private void AddEventItems(ICollection<SessionsItemViewModel> sessions, ICollection<EventItemViewModel> events)
    {
        foreach (var session in Context.Value.Sessions)
        {
            sessions.Add(new SessionsItemViewModel(session.Id, session.Order, session.Name));
        }

        foreach (var evt in Context.Value.Events.GetEventsSorted())
        {
            events.Add(new EventItemViewModel(evt.Id, evt.Session?.Id ?? 0, evt.Session?.Name ?? string.Empty, evt.Order, $"{evt.EventNumber}. {evt.Name}"));
        }
    }

    private void OpenExportClubResults()
    {
        var view = new ExportClubResultsView();
        GetRegions().ForEach(view.ViewModel.Regions.Add);
        GetClubItems().ForEach(view.ViewModel.Clubs.Add);
        // The club results screen starts with the Total position type.
        view.ViewModel.PositionType = FinalPosition.Total;
        ShowDialog(view);
    }

    private void OpenExportClubStartList()
    {
        var view = new ExportClubStartListView();
        GetRegions().ForEach(view.ViewModel.Regions.Add);
        GetClubItems().ForEach(view.ViewModel.Clubs.Add);
        ShowDialog(view);
    }

    private void OpenExportEventStartList()
    {
        var view = new ExportEventStartListView();
        AddEventItems(view.ViewModel.Sessions, view.ViewModel.Events);
        ShowDialog(view);
    }

    private void OpenExportClubPoints()
    {
        // The club points definitions of the editors (Id = index), and all clubs' points over all
        // events for both genders and for each (negative Ids).
        var view = new ExportClubPointsView();
        // With two definitions the items get Ids 0 and 1, then -1, -2 and -3 for the fixed totals.
        // An Id of 0 or more is an index into ClubPointsDefinitions.
        var items = view.ViewModel.ClubPoints;
        for (var i = 0; i < ClubPointsDefinitions.Count; i++)
        {
            items.Add(new ExportClubPointsViewModel.ClubPointsItemViewModel(i, ClubPointsDefinitions[i].Gender, ClubPointsDefinitions[i].Name));
        }

        items.Add(new ExportClubPointsViewModel.ClubPointsItemViewModel(-1, Gender.Mix, "Celkem"));
        items.Add(new ExportClubPointsViewModel.ClubPointsItemViewModel(-2, Gender.Male, "Muži"));
        items.Add(new ExportClubPointsViewModel.ClubPointsItemViewModel(-3, Gender.Female, "Ženy"));
        view.ViewModel.ExportClubName = true;
        view.ViewModel.ExportFinaPoints = true;
        view.ViewModel.ExportPositionPoints = true;
        ShowDialog(view);
    }

    private void OpenExportEventResults()
    {
        var view = new ExportEventResultsView();
        AddEventItems(view.ViewModel.Sessions, view.ViewModel.Events);
        // The event results screen starts with the default print settings type.
        view.ViewModel.PrintSettingsType = PrintSettingsType.Default;
        ShowDialog(view);
    }

    private void OpenExportCsvEventResults()
    {
        var view = new ExportCsvEventResultsView();
        var viewModel = view.ViewModel;
        AddEventItems(viewModel.Sessions, viewModel.Events);
        viewModel.ExportAction = async vm =>
        {
            // Checked events come out in GetEventsSorted order, whatever order they were ticked
            // in.
            var events = Context.Value.Events.GetEventsSorted().Where(e => vm.Events.Any(x => x.IsChecked && x.Id == e.Id)).ToList();
            if (events.Count == 0)
            {
                DialogService.Value.ShowWarning($"Není vybrána žádná disciplína.");
                return;
            }

            // Cancelling the save dialog stops the export with no message.
            var path = DialogService.Value.ShowSaveFile("Výsledky.csv", new FileFilter("CSV (*.csv)", "*.csv"));
            if (path == null)
            {
                return;
            }

            try
            {
                var manager = new ResultsManager(Context.Value);
                // One ResultsManager computes every chosen event's results, and all of them go
                // into a single file.
                await new EventResultsExporter().ExportAsync(events.Select(manager.GetResults).ToList(), path);
                DialogService.Value.ShowInfo($"Výsledky byly uloženy do souboru {path}.");
            }
            catch (Exception ex)
            {
                DialogService.Value.ShowError(ex, "Výsledky se nepodařilo uložit.");
            }
        };
        ShowDialog(view);
    }

    private void OpenExportResults()
    {
        var view = new ExportResultsView();
        var viewModel = view.ViewModel;
        // The text export service comes from the repository, and the competition's OnlineId is
        // handed to the screen with it.
        viewModel.ExportService = Core.Repository.Resolve<ITextResultsExportService>();
        viewModel.CompetitionId = Context.Value.Competition.OnlineId;
        // Nations are the distinct, non-empty club countries, sorted.
        Context.Value.Clubs.Select(x => x.Country).Where(x => !string.IsNullOrEmpty(x)).Distinct().Order().ForEach(viewModel.Nations.Add);
        GetRegions().ForEach(viewModel.Regions.Add);
        GetClubItems().ForEach(viewModel.Clubs.Add);
        ShowDialog(view);
    }

    /// <summary>
    /// The start lists and results of the seeded and finished events for the Omega system.
    /// </summary>
    private void ExportOmegaCsv()
    {
        // A cancelled save dialog returns null and nothing is written.
        var path = DialogService.Value.ShowSaveFile("Omega.csv", new FileFilter("CSV (*.csv)", "*.csv"));
        if (path == null)
        {
            return;
        }

        try
        {
            new OmegaCsvExporter(Context.Value).ExportOmegaSeeding(path);
            DialogService.Value.ShowInfo($"Data pro Omegu byla uložena do souboru {path}.");
        }
        catch (Exception ex)
        {
            DialogService.Value.ShowError(ex, "Data pro Omegu se nepodařilo uložit.");
        }
    }

    /// <summary>
    /// The counts of entered and accepted competitors and starts of each club, with its fee.
    /// </summary>
    private void ExportEntriesSummary()
    {
        // Saved as Excel using the runner's filter; a cancel writes nothing.
        var path = DialogService.Value.ShowSaveFile("Počty přihlášek.xlsx", ExcelExportRunner.ExcelFilter);
        if (path == null)
        {
            return;
        }

        try
        {
            // The counts come from a SummaryCalculator over the current context.
            new EntriesSumaryExport(true, new SummaryCalculator(Context.Value)).Export(path);
            DialogService.Value.ShowInfo($"Počty přihlášek byly uloženy do souboru {path}.");
        }
        catch (Exception ex)
        {
            DialogService.Value.ShowError(ex, "Počty přihlášek se nepodařilo uložit.");
        }
    }

    /// <summary>
    /// With the setting on, writes the competition XML to the settings' file whenever results change through the
    /// program and when the competition is saved; a failed write is reported.
    /// </summary>
    private void ExportXmlAutomatically()
    {
        var app = Settings.Value.App;
        // With the setting off, nothing is written.
        if (!app.IsAutoXmlExportEnabled)
        {
            return;
        }

        try
        {
            new CompetitionXmlExporter(Context.Value, Settings.Value).Export(app.AutoXmlExportFilePath);
        }
        catch (Exception ex)
        {
            // The error is shown, not thrown, so callers such as LoadResults and SaveCompetition
            // go on to their own messages.
            DialogService.Value.ShowError(ex, $"Závod se nepodařilo exportovat do souboru XML {app.AutoXmlExportFilePath}.");
        }
    }

    /// <summary>
    /// The heat editor saves the heat's results on OK: a competition that loads its results from Omega writes the
    /// heat into Omega's backup folder (OmegaDataExporter reports its own errors), then the automatic XML export runs.
    /// </summary>
    private void LoadHeat(HeatViewModel viewModel, DataModel.Event swimEvent, Heat? heat)
    {
        viewModel.Load(swimEvent, heat);
        // Subscribed after Load, so the handler works with viewModel.Heat as the editor leaves it.
        viewModel.RequestClose += () =>
        {
            // The Omega backup needs Omega loading and a non-empty backup folder; the XML export
            // below runs in either case.
            if (Context.Value.Competition.ResultLoadType == OmegaType.Omega && !string.IsNullOrEmpty(Settings.Value.App.OmegaBackupFolderPath))
            {
                new OmegaDataExporter(Settings.Value, DialogService.Value, Context.Value).ExportHeat(viewModel.Heat!);
            }

            ExportXmlAutomatically();
        };
    }
}
