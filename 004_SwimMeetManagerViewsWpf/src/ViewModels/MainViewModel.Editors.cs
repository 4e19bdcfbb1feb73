/*
 * Builds the editors menus of the main window and saves and backs up the open competition.
 * StartEditors, called from the constructor, ties RefreshEditorMenus to changes of CompetitionPath
 * and SelectedEvent and starts a one-minute timer that calls BackupCompetition. Fill turns each
 * list of objects into EditorMenuItems whose commands open the object's editor through OpenEditor.
 * After an OK, OpenEditor rebuilds Events, restores the selection and refills the menus.
 * OpenRecords edits the settings' records tables and writes them to the configuration.
 */
using DataModel;
using DataModel.Configuration;
using DataModel.Serialization.Competition;
using SwimMeetManager.Views.Wpf.ViewModels.Other;
using SwimMeetManager.Views.Wpf.Views;
using SwimMeetManager.Views.Wpf.Views.Other;

namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// The editors menu: a new object of each kind, and the objects of the competition (or of the selected event) listed
/// as menu items that open their editor. The editors write into the DataContext on OK; "Uložit závod" writes the
/// competition file, and a timer saves backups of it after the settings' interval and count.
/// </summary>
public partial class MainViewModel
{
    /// <summary>
    /// The minute is only how often the timer checks; whether a backup is due on a tick is left to
    /// CompetitionBackups.IsDue.
    /// </summary>
    private readonly DispatcherTimer backupTimer = new() { Interval = TimeSpan.FromMinutes(1) };
    private Core.Data.Lazy<AppDataPath> AppDataPath { get; } = new();
    /// <summary>
    /// Path of the competition the backup clock runs for; a different CompetitionPath restarts the
    /// clock.
    /// </summary>
    private string? backupCompetitionPath;
    /// <summary>
    /// Time of the last backup, or of the tick that first saw the current competition.
    /// </summary>
    private DateTime lastBackup;

    /// <summary>
    /// HeatItems, EntryItems, EventEntryItems, ResultNoteItems, SubPositionItems and
    /// CategoryLimitItems follow the selected event and are empty when no event, or a pause, is
    /// selected.
    /// </summary>
    public ObservableCollection<EditorMenuItem> SessionItems { get; } = [];
    public ObservableCollection<EditorMenuItem> CategoryItems { get; } = [];
    public ObservableCollection<EditorMenuItem> ClubItems { get; } = [];
    public ObservableCollection<EditorMenuItem> CompetitorItems { get; } = [];
    public ObservableCollection<EditorMenuItem> PauseItems { get; } = [];
    public ObservableCollection<EditorMenuItem> HeatItems { get; } = [];
    public ObservableCollection<EditorMenuItem> EntryItems { get; } = [];
    public ObservableCollection<EditorMenuItem> EventEntryItems { get; } = [];
    public ObservableCollection<EditorMenuItem> ResultNoteItems { get; } = [];
    public ObservableCollection<EditorMenuItem> SubPositionItems { get; } = [];
    public ObservableCollection<EditorMenuItem> CategoryLimitItems { get; } = [];
    public ObservableCollection<EditorMenuItem> ClubPointsItems { get; } = [];
    public ObservableCollection<EditorMenuItem> IndividualPointsItems { get; } = [];

    /// <summary>
    /// The club points and individual points definitions made in the editors, for the points screens: the open
    /// competition's, saved with it.
    /// </summary>
    public List<PointsClubSettings> ClubPointsDefinitions => Context.Value.ClubPointsSettings;
    /// <summary>
    /// Read from the current context on each access, so it follows a newly opened competition.
    /// </summary>
    public List<PointsIndividualSettings> IndividualPointsDefinitions => Context.Value.IndividualPointsSettings;

    public RelayCommand SaveCompetitionCommand => new(_ => SaveCompetition(), _ => IsCompetitionOpen);
    public RelayCommand BackupsCommand => new(_ => OpenBackups(), _ => IsCompetitionOpen);
    /// <summary>
    /// About needs no loading, so its load action does nothing.
    /// </summary>
    public RelayCommand AboutCommand => new(_ => OpenEditor(new AboutView(), v => v.ViewModel, _ => { }));
    public RelayCommand NewSessionCommand => new(_ => OpenEditor(new SessionView(), v => v.ViewModel, vm => vm.Load(null)), _ => IsCompetitionOpen);
    public RelayCommand NewCategoryCommand => new(_ => OpenEditor(new CategoryView(), v => v.ViewModel, vm => vm.Load(null)), _ => IsCompetitionOpen);
    public RelayCommand NewClubCommand => new(_ => OpenEditor(new ClubView(), v => v.ViewModel, vm => vm.Load(null)), _ => IsCompetitionOpen);
    public RelayCommand NewCompetitorCommand => new(_ => OpenEditor(new CompetitorView(), v => v.ViewModel, vm => vm.Load(null)), _ => IsCompetitionOpen);
    /// <summary>
    /// A new pause is offered the selected event's session, or null when nothing is selected.
    /// </summary>
    public RelayCommand NewPauseCommand => new(_ => OpenEditor(new PauseView(), v => v.ViewModel, vm => vm.Load(null, SelectedEvent?.Session)), _ => IsCompetitionOpen);
    /// <summary>
    /// The ! relies on the IsEventSelected check that enables this command.
    /// </summary>
    public RelayCommand NewHeatCommand => new(_ => OpenEditor(new HeatView(), v => v.ViewModel, vm => LoadHeat(vm, SelectedEvent!, null)), _ => IsEventSelected);
    public RelayCommand NewEventEntryCommand => new(_ => OpenEntry(SelectedEvent!, null), _ => IsEventSelected);
    public RelayCommand NewClubPointsCommand => new(_ => OpenEditor(new ClubPointsView(), v => v.ViewModel, vm => vm.Load(null, ClubPointsDefinitions)), _ => IsCompetitionOpen);
    public RelayCommand NewIndividualPointsCommand => new(_ => OpenEditor(new IndividualPointsView(), v => v.ViewModel, vm => vm.Load(null, IndividualPointsDefinitions)), _ => IsCompetitionOpen);
    public RelayCommand RecordsCommand => new(_ => OpenRecords());

    /// <summary>
    /// A selected event that is no pause.
    /// </summary>
    private bool IsEventSelected => SelectedEvent is { EventNumber: > 0 };

    /// <summary>
    /// Called by the constructor: the menus follow the open competition and the selected event; the backup timer
    /// runs while the program does.
    /// </summary>
    private void StartEditors()
    {
        // Only these two properties change what the menus list; other property changes are
        // ignored.
        PropertyChanged += (_, e) =>
        {
            if (e.PropertyName is nameof(CompetitionPath) or nameof(SelectedEvent))
            {
                RefreshEditorMenus();
            }
        };
        // The tick's time is taken once and passed in, so the due check and the stored time use
        // the same value.
        backupTimer.Tick += (_, _) => BackupCompetition(DateTime.Now);
        backupTimer.Start();
    }

    /// <summary>
    /// Creates a new CompetitionBackups on each access, bound to the current context and settings
    /// and to the Backups folder under the app data path.
    /// </summary>
    private CompetitionBackups Backups => new(Context.Value, Settings.Value, Path.Combine(AppDataPath.Value.Path, "Backups"));

    /// <summary>
    /// Opens an editor filled by load; its OK has written the edit, so the lists are read again.
    /// </summary>
    private void OpenEditor<TView, TViewModel>(TView view, Func<TView, TViewModel> viewModel, Action<TViewModel> load)
        where TView : Window where TViewModel : ViewModelBase
    {
        var model = viewModel(view);
        load(model);
        // ShowDialog is given the view model alongside the view; the refresh below runs only after
        // an OK.
        if (ShowDialog(view, model))
        {
            // RefreshEvents rebuilds Events, so the selection is looked up by Id in the new list
            // and becomes null if the event is gone.
            var selected = SelectedEvent;
            RefreshEvents();
            SelectedEvent = Events.FirstOrDefault(e => e.Id == selected?.Id);
            RefreshEditorMenus();
        }
    }

    /// <summary>
    /// Relay events open the relay editor with an EntryRelay, and other events open the individual
    /// editor with an EntryIndividual. A null entry opens a new one.
    /// </summary>
    private void OpenEntry(DataModel.Event swimEvent, EntryBase? entry)
    {
        if (swimEvent.IsRelay)
        {
            OpenEditor(new RelayView(), v => v.ViewModel, vm => vm.Load(swimEvent, (EntryRelay?)entry));
        }
        else
        {
            OpenEditor(new EventEntryView(), v => v.ViewModel, vm => vm.Load(swimEvent, (EntryIndividual?)entry));
        }
    }

    private void RefreshEditorMenus()
    {
        var context = Context.Value;
        Fill(SessionItems, context.Sessions.OrderBy(s => s.Order), s => s.Name,
            s => OpenEditor(new SessionView(), v => v.ViewModel, vm => vm.Load(s)));
        Fill(CategoryItems, context.Categories.OrderBy(c => c.Order), c => c.Name,
            c => OpenEditor(new CategoryView(), v => v.ViewModel, vm => vm.Load(c)));
        Fill(ClubItems, context.Clubs.OrderBy(c => c.ShortName), c => $"{c.ShortName} {c.Name}",
            c => OpenEditor(new ClubView(), v => v.ViewModel, vm => vm.Load(c)));
        Fill(CompetitorItems, context.Competitors.OrderBy(c => c.FullName), c => $"{c.FullName} ({c.BirthYear}, {c.Club?.ShortName})",
            c => OpenEditor(new CompetitorView(), v => v.ViewModel, vm => vm.Load(c)));
        // Pauses are listed in event order, each labelled with its session name.
        Fill(PauseItems, context.Events.GetEventsSorted().Where(e => e.EventNumber <= 0), e => $"{e.Session?.Name}: {e.Name}",
            e => OpenEditor(new PauseView(), v => v.ViewModel, vm => vm.Load(e)));
        Fill(ClubPointsItems, ClubPointsDefinitions, p => p.Name,
            p => OpenEditor(new ClubPointsView(), v => v.ViewModel, vm => vm.Load(p, ClubPointsDefinitions)));
        Fill(IndividualPointsItems, IndividualPointsDefinitions, p => p.Name,
            p => OpenEditor(new IndividualPointsView(), v => v.ViewModel, vm => vm.Load(p, IndividualPointsDefinitions)));

        // A pause or no selection leaves the event-dependent menus empty.
        var swimEvent = IsEventSelected ? SelectedEvent! : null;
        var entries = swimEvent?.GetEntries().OrderBy(e => e.Heat?.HeatNumber ?? int.MaxValue).ThenBy(e => e.LineNumber).ThenBy(e => e.EntryName).ToList() ?? [];
        Fill(HeatItems, swimEvent?.GetHeats() ?? [], h => h.Name,
            h => OpenEditor(new HeatView(), v => v.ViewModel, vm => LoadHeat(vm, swimEvent!, h)));
        Fill(EntryItems, entries, e => e.EntryName,
            e => OpenEditor(new EntryView(), v => v.ViewModel, vm => vm.Load(e)));
        Fill(EventEntryItems, entries, e => e.EntryName, e => OpenEntry(swimEvent!, e));
        Fill(ResultNoteItems, entries, e => e.EntryName,
            e => OpenEditor(new ResultNoteView(), v => v.ViewModel, vm => vm.Load(e)));
        Fill(SubPositionItems, entries, e => e.EntryName,
            e => OpenEditor(new SubPositionView(), v => v.ViewModel, vm => vm.Load(e)));
        // Opens the event's limit for the category, or a fresh no-limit one when the event has
        // none for it.
        Fill(CategoryLimitItems, swimEvent?.Categories ?? [], c => c.Name,
            c => OpenEditor(new CategoryLimitView(), v => v.ViewModel,
                vm => vm.Load(swimEvent!, swimEvent!.EventLimits.FirstOrDefault(l => l.Category.Id == c.Id) ?? new CategoryLimit(c, new EventLimit(LimitType.NoLimit, 0, false)))));
    }

    /// <summary>
    /// Clears and refills one menu list. Each item's command captures its own object, so clicking
    /// it opens exactly that object.
    /// </summary>
    private static void Fill<T>(ObservableCollection<EditorMenuItem> items, IEnumerable<T> objects, Func<T, string> header, Action<T> open)
    {
        items.Clear();
        foreach (var item in objects)
        {
            items.Add(new EditorMenuItem(header(item), new RelayCommand(_ => open(item))));
        }
    }

    private void SaveCompetition()
    {
        try
        {
            // The XML export runs only after a successful save; a failed save skips it and shows
            // the error.
            new CompetitionFileWriter(Context.Value).Save(CompetitionPath);
            ExportXmlAutomatically();
        }
        catch (Exception ex)
        {
            DialogService.Value.ShowError(ex, $"Závod {CompetitionPath} se nepodařilo uložit.");
        }
    }

    /// <summary>
    /// A newly opened competition waits a whole interval for its first backup.
    /// </summary>
    private void BackupCompetition(DateTime now)
    {
        // Ticks without an open competition do nothing.
        if (!IsCompetitionOpen)
        {
            return;
        }

        // A changed path only resets the clock and skips this tick.
        if (CompetitionPath != backupCompetitionPath)
        {
            backupCompetitionPath = CompetitionPath;
            lastBackup = now;
            return;
        }

        var backups = Backups;
        if (backups.IsDue(lastBackup, now))
        {
            // The time is stored before the attempt, so a failing backup is not retried on later
            // ticks until IsDue says one is due again.
            lastBackup = now;
            try
            {
                backups.Backup(CompetitionPath, now);
            }
            catch (Exception ex)
            {
                DialogService.Value.ShowError(ex, "Zálohu závodu se nepodařilo uložit.");
            }
        }
    }

    private void OpenBackups()
    {
        var view = new BackupsView();
        // The screen gets a CompetitionBackups built the same way as the timer's, plus the current
        // path; whether it restored is read from Restored after it closes.
        view.ViewModel.Load(Backups, CompetitionPath);
        ShowDialog(view, view.ViewModel);
        if (view.ViewModel.Restored)
        {
            // After a restore, the title, events and menus are read again from the context.
            Title = $"SwimMeetManager - {Context.Value.Competition.Title}";
            RefreshEvents();
            RefreshEditorMenus();
        }
    }

    /// <summary>
    /// The records tables of the settings (the start reads them from the configuration), saved into the configuration on OK.
    /// </summary>
    private void OpenRecords()
    {
        var settings = Settings.Value;
        var view = new RecordsView();
        var viewModel = view.ViewModel;
        // The records screen calls this to edit one record in a modal window owned by it. The
        // returned value tells whether the edit was confirmed.
        viewModel.EditRecordFunc = record =>
        {
            var recordView = new RecordView { Owner = view };
            recordView.ViewModel.Load(record);
            recordView.ShowDialog();
            return recordView.ViewModel.Confirmed;
        };
        viewModel.Load();
        if (!ShowDialog(view, viewModel))
        {
            return;
        }

        // Built from settings.Records only after OK; a cancel returns before anything is written.
        var list = new RecordsList();
        list.AddRange(settings.Records.Select(t => new RecordsTableItem
        {
            Id = t.Id,
            Name = t.Name,
            ShortName = t.ShortName,
            PoolLength = t.PoolLength,
            Print = t.Print,
            AgeFrom = t.AgeFrom,
            AgeTo = t.AgeTo,
            MenRecords = t.MenRecords.Select(ToRecordItem).ToList(),
            WomenRecords = t.WomenRecords.Select(ToRecordItem).ToList(),
            MixRecords = t.MixRecords.Select(ToRecordItem).ToList()
        }));
        ConfigurationService.Value.SaveRecords(list);
    }

    /// <summary>
    /// Null text fields become empty strings, and the time is written as its ToString text.
    /// </summary>
    private static RecordItem ToRecordItem(Record record) => new()
    {
        Id = record.Id,
        FirstName = record.FirstName ?? string.Empty,
        LastName = record.LastName ?? string.Empty,
        BirthYear = record.BirthYear,
        Club = record.Club ?? string.Empty,
        Place = record.Place ?? string.Empty,
        Distance = record.Distance ?? string.Empty,
        Stroke = record.Stroke ?? string.Empty,
        Time = record.Time.ToString(),
        Year = record.Year
    };
}

/// <summary>
/// An object of the competition in an editors' menu: its text and the command opening its editor.
/// </summary>
public record EditorMenuItem(string Header, RelayCommand Command);
