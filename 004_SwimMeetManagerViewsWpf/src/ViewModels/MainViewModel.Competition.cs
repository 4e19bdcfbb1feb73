/*
 * Runs the competition menu of the main window. Events is the bindable, sorted copy of the
 * context's events, and most commands open a dialog or read files, then change the shared Context.
 * OpenEvent fills the event dialog's tabs from the settings and the context. On OK it either
 * creates an event or overwrites the edited one, then rebuilds Events and selects that event. The
 * two imports parse a file, apply it to the context, refresh Events and show either a log or a
 * success message, while OpenOmegaSource stores where timing results come from and LoadResults
 * reads them that way and runs the automatic XML export.
 */
using DataModel;
using DataModel.Localizations;
using DataModel.Stream;
using DataModel.Stream.Import;
using SwimMeetManager.Core.Extensions;
using SwimMeetManager.Views.Wpf.ViewModels.Event;
using SwimMeetManager.Views.Wpf.ViewModels.Other;
using SwimMeetManager.Views.Wpf.Views;
using SwimMeetManager.Views.Wpf.Views.Other;

namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// The competition menu: the event screen (new event, the selected event) and the competition's
/// jobs.
/// </summary>
public partial class MainViewModel
{
    /// <summary>
    /// Bound list of the context's events. RefreshEvents clears and refills this same instance
    /// instead of replacing it, so existing bindings keep seeing it.
    /// </summary>
    public ObservableCollection<DataModel.Event> Events { get; } = [];

    /// <summary>
    /// Event picked in the list. OpenEvent and OpenEditor set it again after rebuilding Events, and
    /// the heat and entry editors act on it.
    /// </summary>
    public DataModel.Event? SelectedEvent { get => GetValue(() => SelectedEvent); set => SetValue(() => SelectedEvent, value); }

    /// <summary>
    /// Enabled only with a competition open; passing null makes OpenEvent fill a new event's
    /// defaults.
    /// </summary>
    public RelayCommand NewEventCommand => new(_ => OpenEvent(null), _ => IsCompetitionOpen);

    public RelayCommand EditEventCommand => new(_ => OpenEvent(SelectedEvent), _ => SelectedEvent != null);

    public RelayCommand RemoveReservesCommand => new(_ => OpenRemoveReserves(), _ => IsCompetitionOpen);

    /// <summary>
    /// This command has no can-execute predicate, so ImportEntriesAsync checks IsCompetitionOpen
    /// itself.
    /// </summary>
    public AsyncCommand<object> ImportEntriesCommand => new(_ => ImportEntriesAsync());

    /// <summary>
    /// Same as the entries import: the open-competition check is inside ImportDeregistrationsAsync.
    /// </summary>
    public AsyncCommand<object> ImportDeregistrationsCommand => new(_ => ImportDeregistrationsAsync());

    public RelayCommand OmegaSourceCommand => new(_ => OpenOmegaSource(), _ => IsCompetitionOpen);

    public RelayCommand LoadResultsCommand => new(_ => LoadResults(), _ => IsCompetitionOpen);

    /// <summary>
    /// Events does not follow the context by itself, so call this after any change to the context's
    /// events; it refills in GetEventsSorted order.
    /// </summary>
    private void RefreshEvents()
    {
        Events.Clear();
        Context.Value.Events.GetEventsSorted().ToList().ForEach(Events.Add);
    }

    /// <summary>
    /// Opens the event dialog for evt, or for a new event when evt is null, and on OK writes every
    /// tab back to the context. The lists are filled before the selections because each selection
    /// is looked up in its list.
    /// </summary>
    private void OpenEvent(DataModel.Event? evt)
    {
        var context = Context.Value;
        var settings = Settings.Value;
        var view = new EventView();
        var viewModel = view.ViewModel;
        var tab = viewModel.EventTab;

        // Sessions are listed by Order; their Ids are used on save to find the context's session
        // again.
        context.Sessions.OrderBy(x => x.Order).ToList().ForEach(x => tab.Sessions.Add(new SessionsItemViewModel(x.Id, x.Order, x.Name)));
        // A stroke item's Id is its index in settings.Strokes, and settings.Strokes[(int)Id] turns
        // it back into the stroke both when the dialog is filled and when it is saved.
        for (var i = 0; i < settings.Strokes.Count; i++)
        {
            tab.Strokes.Add(new ListItem<long>(i, settings.Strokes[i].Name));
        }

        // Distances use the same index scheme: the item with Id 2 stands for
        // settings.Distances[2], and its SectionCount travels with the name.
        for (var i = 0; i < settings.Distances.Count; i++)
        {
            tab.Distances.Add(new DistanceListItem(i, settings.Distances[i].Name, settings.Distances[i].SectionCount));
        }

        // Candidate parent events leave out the edited event, so it cannot be picked as its own
        // parent; for a new event every event is listed.
        foreach (var parent in context.Events.GetEventsSorted().Where(x => x != evt))
        {
            tab.Events.Add(new EventParentItemViewModel(parent.Id, parent.EventNumber, parent.Name, parent.Gender, parent.Session?.Name ?? string.Empty, parent.Distance.SectionCount));
        }

        tab.ResultsGroupings.Add(new ResultsGroupingItemViewModel(ResultsGrouping.All, "Všichni"));
        tab.ResultsGroupings.Add(new ResultsGroupingItemViewModel(ResultsGrouping.ByCategory, "Podle kategorií"));
        tab.ResultsGroupings.Add(new ResultsGroupingItemViewModel(ResultsGrouping.ByHeat, "Podle rozplaveb"));
        tab.ResultsGroupings.Add(new ResultsGroupingItemViewModel(ResultsGrouping.ByYear, "Podle ročníků"));

        // Categories are listed by Order. An existing event ticks the ones it has, while a new
        // event ticks all or none, as the SelectAllCategories setting says.
        foreach (var category in context.Categories.OrderBy(x => x.Order))
        {
            tab.Categories.Add(new CategoryItemViewModel(category.Id, category.ShortName, category.Name, category.Gender, string.Empty, category.Region)
            {
                Checked = evt?.Categories.Any(x => x.Id == category.Id) ?? settings.App.SelectAllCategories
            });
        }

        if (evt == null)
        {
            // Next number after the highest in use: with events numbered 1, 2 and 5 the new event
            // gets 6, and an empty competition starts at 1.
            tab.EventNumber = context.Events.Count == 0 ? 1 : context.Events.Max(x => x.EventNumber) + 1;
            // A new event defaults to the last session by Order. With no sessions this is null,
            // and OK then saves nothing.
            tab.Session = tab.Sessions.LastOrDefault();
            // A new event defaults to the first grouping added above.
            tab.ResultsGrouping = tab.ResultsGroupings[0];
            tab.AutoEventName = true;
        }
        else
        {
            tab.EventNumber = evt.EventNumber;
            // Each stored value is matched back to a list item. If none matches, the item stays
            // null unless one is chosen in the dialog, and a null session, distance or stroke
            // makes OK save nothing.
            tab.Session = tab.Sessions.FirstOrDefault(x => x.Id == evt.Session?.Id);
            // Distance and stroke are matched with == against the settings entry at each item's
            // index.
            tab.Distance = tab.Distances.FirstOrDefault(x => settings.Distances[(int)x.Id] == evt.Distance);
            tab.Stroke = tab.Strokes.FirstOrDefault(x => settings.Strokes[(int)x.Id] == evt.Stroke);
            tab.Gender = evt.Gender;
            tab.EventType = evt.EventType;
            tab.EventParent = tab.Events.FirstOrDefault(x => x.Id == evt.EventParentId);
            // Circle seeding shows as the Fina choice and anything else as Normal; the save maps
            // back the same way.
            tab.Seeding = evt.Seeding == Seeding.Circle ? SeedingType.Fina : SeedingType.Normal;
            tab.FinaHeatsCount = evt.FinaHeatsCount;
            tab.FinalBlockHeatsCount = evt.FinalBlockHeatsCount;
            tab.ResultsGrouping = tab.ResultsGroupings.FirstOrDefault(x => x.Grouping == evt.ResultsGrouping);
            tab.EventName = evt.Name;
            // AutoEventName follows the tab's own IsAutoEventName check of the stored name.
            tab.AutoEventName = tab.IsAutoEventName(evt.Name);
        }

        // The other tabs show the event's values, or a new event's defaults; the print tab edits copies.
        var limits = viewModel.LimitsTab;
        // A new event starts with no limit and a reserves limit of 0, but ReservesPrintLimit
        // defaults to -1, not 0.
        limits.LimitType = evt?.EventLimit.LimitType ?? LimitType.NoLimit;
        limits.LimitValue = evt?.EventLimit.LimitValue ?? 0;
        limits.OnlyFinalA = evt?.EventLimit.OnlyFinalA ?? false;
        limits.ReservesLimit = evt?.ReservesLimit ?? 0;
        limits.ReservesPrintLimit = evt?.ReservesPrintLimit ?? -1;
        // Because these are copies, a cancelled dialog leaves the event's print settings as they
        // were; OK stores the edited copies in a new EventPrintSettings.
        viewModel.PrintTab.PrintSeedingSettings = evt?.PrintSettings.PrintSeedingSettings.Copy() ?? new();
        viewModel.PrintTab.PrintResultsSettings = evt?.PrintSettings.PrintResultsSettings.Copy() ?? new();
        var others = viewModel.OthersTab;
        others.Duration = evt?.Duration ?? 0;
        others.SplitLength = evt?.SplitLength ?? 0;
        others.CursorStartPosition = evt?.CursortStartPosition ?? 0;
        others.JackpotEnabled = evt?.JackpotEnabled ?? false;
        others.JackpotGap = evt?.JackpotGap ?? 0;
        others.EventStatus = evt?.EventStatus ?? EventStatus.Created;

        // Cancel, or OK without a distance, stroke or session, changes nothing, even for an
        // existing event.
        if (!ShowDialog(view, viewModel) || tab.Distance == null || tab.Stroke == null || tab.Session == null)
        {
            return;
        }

        // List Ids go back to settings entries by index.
        var distance = settings.Distances[(int)tab.Distance.Id];
        var stroke = settings.Strokes[(int)tab.Stroke.Id];
        // The context's own category objects whose items are ticked, kept in context order.
        var categories = context.Categories.Where(x => tab.Categories.Any(c => c.Checked && c.Id == x.Id)).ToArray();
        var seeding = tab.Seeding == SeedingType.Fina ? Seeding.Circle : Seeding.Normal;
        // A Heat-type event never has a parent. Otherwise the parent is the context event with the
        // chosen Id, or null when none is chosen.
        var eventParent = tab.EventType == EventType.Heat ? null : context.Events.FirstOrDefault(x => x.Id == tab.EventParent?.Id);
        if (evt == null)
        {
            // The limit passed here is no limit with value 0; the tab's limit replaces it below,
            // together with the other values both branches share.
            evt = new DataModel.Event(IdentityGenerator.NextId(), tab.EventName!, tab.EventNumber, categories, seeding, tab.EventType,
                eventParent, distance, stroke, tab.Gender, LimitType.NoLimit, 0);
            context.Events.Add(evt);
        }
        else
        {
            evt.Name = tab.EventName!;
            evt.EventNumber = tab.EventNumber;
            evt.Categories = categories;
            evt.Seeding = seeding;
            evt.EventType = tab.EventType;
            // An Id of 0 stores that the event has no parent.
            evt.EventParentId = eventParent?.Id ?? 0;
            evt.Distance = distance;
            evt.Stroke = stroke;
            evt.Gender = tab.Gender;
        }

        // If the chosen session is not found in the context, the event keeps whatever session it
        // already had.
        evt.Session = context.Sessions.FirstOrDefault(x => x.Id == tab.Session?.Id) ?? evt.Session;
        evt.FinaHeatsCount = tab.FinaHeatsCount;
        evt.FinalBlockHeatsCount = tab.FinalBlockHeatsCount;
        // With no grouping chosen, the event falls back to All.
        evt.ResultsGrouping = tab.ResultsGrouping?.Grouping ?? ResultsGrouping.All;
        evt.EventLimit = new EventLimit(limits.LimitType, limits.LimitValue, limits.OnlyFinalA);
        evt.ReservesLimit = limits.ReservesLimit;
        evt.ReservesPrintLimit = limits.ReservesPrintLimit;
        evt.PrintSettings = new EventPrintSettings { PrintSeedingSettings = viewModel.PrintTab.PrintSeedingSettings, PrintResultsSettings = viewModel.PrintTab.PrintResultsSettings };
        evt.Duration = others.Duration;
        evt.SplitLength = others.SplitLength;
        evt.CursortStartPosition = others.CursorStartPosition;
        evt.JackpotEnabled = others.JackpotEnabled;
        evt.JackpotGap = others.JackpotGap;
        evt.EventStatus = others.EventStatus;
        // Events is rebuilt first, so a new event is already in the list when it becomes the
        // selection.
        RefreshEvents();
        SelectedEvent = evt;
    }

    /// <summary>
    /// The dialog calls RemoveReservesAction with its limit and two options. Removal runs only
    /// after a yes to the question, and the count ReservesRemover returns is then reported.
    /// </summary>
    private void OpenRemoveReserves()
    {
        var view = new RemoveReservesView();
        // Removing entries starts preselected.
        view.ViewModel.RemoveEntries = true;
        view.ViewModel.RemoveReservesAction = (entriesLimit, removeCompetitors, removeEntries) =>
        {
            // Anything but an explicit true from the question (no, or a closed box) aborts.
            if (DialogService.Value.ShowQuestion($"Opravdu chcete odstranit náhradníky nad limit {entriesLimit}?") != true)
            {
                return;
            }

            var removed = new ReservesRemover(Context.Value).Remove(entriesLimit, removeCompetitors, removeEntries);
            DialogService.Value.ShowInfo($"Odstraněno přihlášek: {removed}.");
        };
        ShowDialog(view);
    }

    /// <summary>
    /// Entries from the semicolon file: lines with warnings are imported only when checked in the
    /// warnings screen; the lines that failed are shown at the end.
    /// </summary>
    private async Task ImportEntriesAsync()
    {
        if (!IsCompetitionOpen)
        {
            return;
        }

        var path = DialogService.Value.ShowOpenFile(new FileFilter("Přihlášky (*.csv; *.txt)", "*.csv;*.txt"), new FileFilter("Všechny soubory (*.*)", "*.*"));
        // A null path means the file dialog was cancelled.
        if (path == null)
        {
            return;
        }

        try
        {
            var reader = new EntriesReader(Settings.Value, Core.Repository.Resolve<ILocalizationManager>(), Context.Value);
            var entries = await reader.ParseEntriesAsync(path);
            // Entries in the Warn state need the user's decision; all other parsed entries go to
            // LoadEntries without asking.
            var warnings = entries.Where(x => x.State == EntriesReader.EntryState.Warn).ToList();
            if (warnings.Count > 0)
            {
                var view = new ImportEntriesWarningsView();
                foreach (var entry in warnings)
                {
                    view.ViewModel.Items.Add(new ListItem(entry, $"{entry.Competitor}: {entry.ErrorMessage}", entry.Line, false));
                }

                // Cancelling the warnings screen aborts the whole import, including the lines
                // without warnings.
                if (!ShowDialog(view, view.ViewModel))
                {
                    return;
                }

                // Only warnings ticked on OK get Import set. Each list item's Item is the
                // LoadedEntry it was built from.
                view.ViewModel.Items.Where(x => x.IsChecked).ForEach(x => ((EntriesReader.LoadedEntry)x.Item).Import = true);
            }

            // LoadEntries returns the failed lines. Events is refreshed in both outcomes, since
            // successful lines may have changed the events.
            var log = reader.LoadEntries(entries);
            RefreshEvents();
            if (log.Count > 0)
            {
                // Each log line shows its description followed by the file line number in
                // parentheses.
                ShowErrors($"Import přihlášek ze souboru {path}", log.Select(x => $"{x.Description} ({x.Line})"));
            }
            else
            {
                DialogService.Value.ShowInfo($"Přihlášky byly načteny.");
            }
        }
        catch (Exception ex)
        {
            // Any exception from parsing or loading is shown here instead of leaving the async
            // command.
            DialogService.Value.ShowError(ex, "Přihlášky se nepodařilo načíst.");
        }
    }

    /// <summary>
    /// Withdrawals from the semicolon file: the competitors' entries of the named events are withdrawn; the log
    /// (withdrawn entries, unknown IDs and events, bad lines) is shown at the end.
    /// </summary>
    private async Task ImportDeregistrationsAsync()
    {
        if (!IsCompetitionOpen)
        {
            return;
        }

        var path = DialogService.Value.ShowOpenFile(new FileFilter("Odhlášky (*.csv; *.txt)", "*.csv;*.txt"), new FileFilter("Všechny soubory (*.*)", "*.*"));
        if (path == null)
        {
            return;
        }

        try
        {
            // The reader returns the parsed withdrawals with their messages, and
            // DeregistrationService then applies them to the context.
            var result = await new DeregistrationsReader(Settings.Value, Core.Repository.Resolve<ILocalizationManager>(), Context.Value).LoadDeregistrationsAsync(path);
            new DataModel.Services.DeregistrationService(Context.Value).Deregistrate(result);
            RefreshEvents();
            // Messages hold the whole log, withdrawn entries as well as problems, so any message
            // leads to the log screen instead of the success box.
            if (result.Messages.Count > 0)
            {
                ShowErrors($"Import odhlášek ze souboru {path}", result.Messages.Select(x => $"{x.Description} ({x.Line})"));
            }
            else
            {
                DialogService.Value.ShowInfo($"Odhlášky byly načteny.");
            }
        }
        catch (Exception ex)
        {
            DialogService.Value.ShowError(ex, "Odhlášky se nepodařilo načíst.");
        }
    }

    /// <summary>
    /// Where and how the timing device's results are read (the competition's load type and the
    /// settings' folders and file name pattern).
    /// </summary>
    private void OpenOmegaSource()
    {
        var app = Settings.Value.App;
        var view = new OmegaSourceView();
        var viewModel = view.ViewModel;
        // The load type is a property of the competition; the folders and file name pattern are
        // app settings.
        viewModel.OmegaType = Context.Value.Competition.ResultLoadType;
        viewModel.FolderPath = app.OmegaFolderPath;
        viewModel.BackupFolderPath = app.OmegaBackupFolderPath;
        viewModel.FileNamePattern = app.OmegaFileNamePattern;
        if (!ShowDialog(view, viewModel))
        {
            return;
        }

        Context.Value.Competition.ResultLoadType = viewModel.OmegaType;
        // Empty fields are stored as empty strings, never null.
        app.OmegaFolderPath = viewModel.FolderPath ?? string.Empty;
        app.OmegaBackupFolderPath = viewModel.BackupFolderPath ?? string.Empty;
        app.OmegaFileNamePattern = viewModel.FileNamePattern ?? string.Empty;
        // Only the app settings are saved here; the load type is changed on the competition in
        // memory.
        SaveAppSettings();
    }

    /// <summary>
    /// Reads the timing device's results of the events not finished yet from the folder the
    /// settings name: Omega's files per heat or Quantum's results list.
    /// </summary>
    private void LoadResults()
    {
        var context = Context.Value;
        var folder = Settings.Value.App.OmegaFolderPath;
        var errors = new List<string>();
        switch (context.Competition.ResultLoadType)
        {
            case OmegaType.Omega:
                var stream = new OmegaStream(folder, Settings.Value);
                // Finished events are skipped. Each event is loaded in its own try, so one failure
                // is collected and the remaining events still load.
                foreach (var evt in context.Events.GetEventsSorted().Where(x => x.EventStatus != EventStatus.Finished))
                {
                    try
                    {
                        stream.LoadResults(evt);
                    }
                    catch (Exception ex)
                    {
                        // An error line reads like "3. name: message", built from the event
                        // number, name and exception text.
                        errors.Add($"{evt.EventNumber}. {evt.Name}: {ex.Message}");
                    }
                }

                break;
            case OmegaType.Quantum:
                try
                {
                    // Quantum reads the whole folder in one call, so a failure yields a single
                    // message.
                    new QuantumParser(context).LoadResults(folder);
                }
                catch (Exception ex)
                {
                    errors.Add(ex.Message);
                }

                break;
            default:
                // Without a load type, nothing is read and the XML export does not run.
                DialogService.Value.ShowInfo($"Závod nemá nastavené načítání výsledků z časomíry.");
                return;
        }

        // Runs after every reading attempt, even when some events failed.
        ExportXmlAutomatically();

        if (errors.Count > 0)
        {
            ShowErrors("Načtení výsledků z časomíry", errors);
        }
        else
        {
            DialogService.Value.ShowInfo($"Výsledky byly načteny.");
        }
    }
}
