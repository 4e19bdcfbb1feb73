/*
 * Edits copies of the settings' records tables. Load wraps each table in a RecordsTableViewModel,
 * which copies its records. The selected table and RecordsGender choose one of its three lists,
 * and Records mirrors that list for display. The commands change the chosen list and then rebuild
 * the mirror. Loading from a file or a URL appends the tables RecordsReader returns. Save is
 * hooked to RequestClose and replaces the settings' tables with the edited ones.
 */
using DataModel;
using DataModel.Localizations;
using DataModel.Stream.Import;

namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// Edits the records tables of the configuration: each table's name, short name, pool, age span and whether it is
/// printed, and its records of men, women and mixed relays. A record is edited in its own window, which the opener
/// sets through EditRecordFunc. Tables can be loaded from a file or from the settings' records URL. The tables are
/// edited as copies; OK writes them into the settings.
/// </summary>
public class RecordsViewModel : ViewModelBase
{
    private Core.Data.Lazy<Settings> Settings { get; } = new();
    private Core.Data.Lazy<IDialogService> DialogService { get; } = new();
    private Core.Data.Lazy<DataContext> Context { get; } = new();

    public RecordsViewModel()
    {
        RequestClose += Save;
        // IsValid depends on every table, so a validation change in any table raises the view's
        // own validity change again.
        Tables.HandleOnValidationChanged(RaiseIsValidChanged);
        AddTableCommand = new RelayCommand(_ => AddTable());
        DeleteTableCommand = new RelayCommand(_ => DeleteTable(), _ => SelectedTable != null);
        AddRecordCommand = new RelayCommand(_ => AddRecord(), _ => SelectedTable != null);
        // Edit and delete are enabled only while a record is selected. That record is one of the
        // objects in the current list, so an edit changes the table's copy in place.
        EditRecordCommand = new RelayCommand(_ => EditRecord(SelectedRecord!), _ => SelectedRecord != null);
        DeleteRecordCommand = new RelayCommand(_ => DeleteRecord(SelectedRecord!), _ => SelectedRecord != null);
        LoadFromFileCommand = new AsyncCommand<object>(_ => LoadFromFileAsync());
        // The web load reads RecordsUrl from the settings each time it runs and passes
        // CancellationToken.None, so it cannot be cancelled.
        LoadFromWebCommand = new AsyncCommand<object>(_ => LoadTablesAsync(reader => reader.LoadRecordsFromUrlAsync(Settings.Value.App.RecordsUrl, CancellationToken.None)));
    }

    public ObservableCollection<RecordsTableViewModel> Tables { get; } = [];

    /// <summary>
    /// This list is only for display. Changes go to CurrentList, and ShowRecords rebuilds this list
    /// from it.
    /// </summary>
    public ObservableCollection<Record> Records { get; } = [];

    public RelayCommand AddTableCommand { get; }

    public RelayCommand DeleteTableCommand { get; }

    public RelayCommand AddRecordCommand { get; }

    public RelayCommand EditRecordCommand { get; }

    public RelayCommand DeleteRecordCommand { get; }

    public AsyncCommand<object> LoadFromFileCommand { get; }

    public AsyncCommand<object> LoadFromWebCommand { get; }

    /// <summary>
    /// Opens the record's window; true when the record was confirmed there.
    /// </summary>
    public Func<Record, bool>? EditRecordFunc { get; set; }

    public RecordsTableViewModel? SelectedTable
    {
        get => GetValue(() => SelectedTable);
        set
        {
            SetValue(() => SelectedTable, value);
            ShowRecords();
        }
    }

    /// <summary>
    /// Whose records are shown: men, women or mixed.
    /// </summary>
    public Gender RecordsGender
    {
        get => GetValue(() => RecordsGender);
        set
        {
            SetValue(() => RecordsGender, value);
            ShowRecords();
        }
    }

    public Record? SelectedRecord { get => GetValue(() => SelectedRecord); set => SetValue(() => SelectedRecord, value); }

    /// <summary>
    /// A single invalid table, for example one with an empty Name, makes the whole editor invalid.
    /// </summary>
    public override bool IsValid => Tables.All(t => t.IsValid);

    public void Load()
    {
        Tables.Clear();
        foreach (var records in Settings.Value.Records)
        {
            Tables.Add(new RecordsTableViewModel(records));
        }

        // Gender is set first, so its ShowRecords still uses the old table. Setting the table then
        // shows the men's records of the first table, or nothing when there are no tables.
        RecordsGender = Gender.Male;
        SelectedTable = Tables.FirstOrDefault();
    }

    /// <summary>
    /// The result is null when no table is selected. Any gender other than Male or Female selects
    /// the mixed list.
    /// </summary>
    private List<Record>? CurrentList => SelectedTable == null
        ? null
        : RecordsGender switch
        {
            Gender.Male => SelectedTable.MenRecords,
            Gender.Female => SelectedTable.WomenRecords,
            _ => SelectedTable.MixRecords
        };

    private void ShowRecords()
    {
        Records.Clear();
        // When no table is selected, Records is left empty.
        CurrentList?.ForEach(Records.Add);
    }

    private void AddTable()
    {
        // A new table starts with a 25 m pool, which is within the PoolLength range. It is
        // selected at once, so new records go into it.
        var table = new RecordsTableViewModel(new Records { PoolLength = 25 });
        Tables.Add(table);
        SelectedTable = table;
    }

    private void DeleteTable()
    {
        if (DialogService.Value.ShowQuestion($"Opravdu chcete smazat tabulku rekordů {SelectedTable!.Name}?") == true)
        {
            // After the removal, the first remaining table is selected, or none if no tables are
            // left.
            Tables.Remove(SelectedTable);
            SelectedTable = Tables.FirstOrDefault();
        }
    }

    private void AddRecord()
    {
        var record = new Record();
        // The record is added only when the editor confirms it, and nothing happens while
        // EditRecordFunc is null. CurrentList cannot be null here, because the command needs a
        // selected table.
        if (EditRecordFunc?.Invoke(record) == true)
        {
            CurrentList!.Add(record);
            ShowRecords();
        }
    }

    private void EditRecord(Record record)
    {
        if (EditRecordFunc?.Invoke(record) == true)
        {
            // The record was changed in place, so only the displayed list needs to be rebuilt.
            ShowRecords();
        }
    }

    private void DeleteRecord(Record record)
    {
        if (DialogService.Value.ShowQuestion($"Opravdu chcete smazat rekord {record.LastName} {record.Distance} {record.Stroke}?") == true)
        {
            CurrentList!.Remove(record);
            ShowRecords();
        }
    }

    private async Task LoadFromFileAsync()
    {
        // A cancelled dialog gives null, and then nothing is loaded.
        var path = DialogService.Value.ShowOpenFile(new FileFilter("Rekordy (*.csv; *.txt)", "*.csv;*.txt"), new FileFilter("Všechny soubory (*.*)", "*.*"));
        if (path != null)
        {
            await LoadTablesAsync(reader => reader.LoadRecordsFromPathAsync(path));
        }
    }

    /// <summary>
    /// Adds the loaded tables to the screen's tables; a file or web that cannot be read is shown as an error.
    /// </summary>
    private async Task LoadTablesAsync(Func<RecordsReader, Task<List<Records>>> load)
    {
        try
        {
            // A new reader is built for every load, from the current settings, the repository's
            // localization manager and the data context.
            var reader = new RecordsReader(Settings.Value, Core.Repository.Resolve<ILocalizationManager>(), Context.Value);
            var tables = await load(reader);
            // Loaded tables are appended to the existing ones and never replace them. The first
            // table of the whole list is selected afterwards, and the message counts only the
            // newly loaded tables.
            tables.ForEach(t => Tables.Add(new RecordsTableViewModel(t)));
            SelectedTable = Tables.FirstOrDefault();
            DialogService.Value.ShowInfo($"Načteno tabulek rekordů: {tables.Count}.");
        }
        catch (Exception ex)
        {
            // Any exception, whether from reading or from parsing, is shown in the error dialog
            // and the load stops there.
            DialogService.Value.ShowError(ex, "Rekordy se nepodařilo načíst.");
        }
    }

    private void Save()
    {
        // The whole list in the settings is replaced, so a table deleted here disappears from the
        // settings too.
        Settings.Value.Records = Tables.Select(t => t.ToRecords()).ToList();
    }
}

/// <summary>
/// A records table under edit, with copies of its records.
/// </summary>
public class RecordsTableViewModel : PropertyChangedNotification
{
    private readonly long id;

    public RecordsTableViewModel(Records records)
    {
        // The id is kept so that ToRecords returns the table under its original Id. A table added
        // on this screen carries the default Id of a new Records.
        id = records.Id;
        Name = records.Name;
        ShortName = records.ShortName;
        PoolLength = records.PoolLength;
        Print = records.Print;
        AgeFrom = records.AgeFrom;
        AgeTo = records.AgeTo;
        // Copying each record keeps edits and deletions out of the settings' tables until Save
        // writes ToRecords back.
        MenRecords = records.MenRecords.Select(Copy).ToList();
        WomenRecords = records.WomenRecords.Select(Copy).ToList();
        MixRecords = records.MixRecords.Select(Copy).ToList();
    }

    [Required(ErrorMessage = "Pole je povinné")]
    public string Name { get => GetValue(() => Name); set => SetValue(() => Name, value); }

    [Required(ErrorMessage = "Pole je povinné")]
    public string ShortName { get => GetValue(() => ShortName); set => SetValue(() => ShortName, value); }

    [Range(25, 50, ErrorMessage = "Bazén má 25 nebo 50 m")]
    public int PoolLength { get => GetValue(() => PoolLength); set => SetValue(() => PoolLength, value); }

    public bool Print { get => GetValue(() => Print); set => SetValue(() => Print, value); }

    public int? AgeFrom { get => GetValue(() => AgeFrom); set => SetValue(() => AgeFrom, value); }

    public int? AgeTo { get => GetValue(() => AgeTo); set => SetValue(() => AgeTo, value); }

    public List<Record> MenRecords { get; }

    public List<Record> WomenRecords { get; }

    public List<Record> MixRecords { get; }

    /// <summary>
    /// ToRecords hands over these same lists, not copies of them.
    /// </summary>
    public Records ToRecords() => new()
    {
        Id = id,
        Name = Name,
        ShortName = ShortName,
        PoolLength = PoolLength,
        Print = Print,
        AgeFrom = AgeFrom,
        AgeTo = AgeTo,
        MenRecords = MenRecords,
        WomenRecords = WomenRecords,
        MixRecords = MixRecords
    };

    /// <summary>
    /// Each field is copied one by one, and Time is assigned as it is.
    /// </summary>
    private static Record Copy(Record record) => new()
    {
        Id = record.Id,
        FirstName = record.FirstName,
        LastName = record.LastName,
        BirthYear = record.BirthYear,
        Club = record.Club,
        Place = record.Place,
        Distance = record.Distance,
        Stroke = record.Stroke,
        Time = record.Time,
        Year = record.Year
    };

    /// <summary>
    /// A list that shows a table without a template displays its Name.
    /// </summary>
    public override string ToString() => Name;
}
