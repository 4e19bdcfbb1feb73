/*
 * Edits one Record through fields bound to the window. Load fills the distance and stroke choices
 * from Settings, then copies the record into the fields, turning null texts and a time of zero or
 * less into empty fields. Save is hooked to RequestClose and copies every field back, so Load has
 * to run before the window closes.
 */
using DataModel;

namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// Edits one record of a records table: the swimmer, club, place and year, the distance and stroke (by the settings'
/// names) and the time. OK writes it back into the record and marks the edit confirmed.
/// </summary>
public class RecordViewModel : ViewModelBase
{
    private Core.Data.Lazy<Settings> Settings { get; } = new();
    /// <summary>
    /// Null until Load runs; Save relies on it having been set.
    /// </summary>
    private Record? record;

    public RecordViewModel()
    {
        RequestClose += Save;
    }

    public ObservableCollection<string> Distances { get; } = [];

    public ObservableCollection<string> Strokes { get; } = [];

    /// <summary>
    /// Set when OK wrote the record back.
    /// </summary>
    public bool Confirmed { get; private set; }

    public string FirstName { get => GetValue(() => FirstName); set => SetValue(() => FirstName, value); }

    [Required(ErrorMessage = "Pole je povinné")]
    public string LastName { get => GetValue(() => LastName); set => SetValue(() => LastName, value); }

    [Range(0, 9999, ErrorMessage = "Rok musí být v rozmezí 0 - 9999")]
    public int BirthYear { get => GetValue(() => BirthYear); set => SetValue(() => BirthYear, value); }

    public string Club { get => GetValue(() => Club); set => SetValue(() => Club, value); }

    public string Place { get => GetValue(() => Place); set => SetValue(() => Place, value); }

    [Range(0, 9999, ErrorMessage = "Rok musí být v rozmezí 0 - 9999")]
    public int Year { get => GetValue(() => Year); set => SetValue(() => Year, value); }

    [Required(ErrorMessage = "Pole je povinné")]
    public string Distance { get => GetValue(() => Distance); set => SetValue(() => Distance, value); }

    [Required(ErrorMessage = "Pole je povinné")]
    public string Stroke { get => GetValue(() => Stroke); set => SetValue(() => Stroke, value); }

    [Required(ErrorMessage = "Pole je povinné")]
    [CustomValidation(typeof(EditorValidation), nameof(EditorValidation.ValidateSwimTime))]
    public string Time { get => GetValue(() => Time); set => SetValue(() => Time, value); }

    public void Load(Record record)
    {
        this.record = record;
        Distances.Clear();
        // Distances lists the full names and Strokes the short names from Settings. Distance and
        // Stroke then hold the chosen text exactly as written.
        Settings.Value.Distances.ForEach(d => Distances.Add(d.Name));
        Strokes.Clear();
        Settings.Value.Strokes.ForEach(s => Strokes.Add(s.ShortName));

        FirstName = record.FirstName ?? string.Empty;
        LastName = record.LastName ?? string.Empty;
        BirthYear = record.BirthYear;
        Club = record.Club ?? string.Empty;
        Place = record.Place ?? string.Empty;
        Year = record.Year;
        Distance = record.Distance ?? string.Empty;
        Stroke = record.Stroke ?? string.Empty;
        // A time of zero or less is shown as an empty field, which the Required rule on Time then
        // rejects.
        Time = record.Time.Time > 0 ? record.Time.ToString() : string.Empty;
        // Time is validated right away, so a new record shows its missing time as an error as soon
        // as the window opens.
        OnValidate(nameof(Time));
    }

    private void Save()
    {
        record!.FirstName = FirstName;
        record.LastName = LastName;
        record.BirthYear = BirthYear;
        record.Club = Club;
        record.Place = Place;
        record.Year = Year;
        record.Distance = Distance;
        record.Stroke = Stroke;
        // The record's TimePeriod is parsed from the text that ValidateSwimTime accepted.
        record.Time = new TimePeriod(Time);
        Confirmed = true;
    }
}
