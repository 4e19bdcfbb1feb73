/*
 * Edits a Session, or prepares a new one. Load fills the fields from the session, or, for a new
 * one, from defaults based on the context. Save is hooked to RequestClose; it creates and adds a
 * session when none was loaded, then copies every field into it. The times stay as text until Save
 * turns them into Time values.
 */
using DataModel;

namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// Edits a session (a new one when none is loaded): its number, which orders the sessions, its name, day, warm-up and
/// start and the note printed under its title. OK writes it back into the DataContext.
/// </summary>
public class SessionViewModel : ViewModelBase
{
    private Core.Data.Lazy<DataContext> Context { get; } = new();
    private Session? session;

    public SessionViewModel()
    {
        RequestClose += Save;
    }

    [Range(1, 999, ErrorMessage = "Číslo musí být v rozmezí 1 - 999")]
    public int SessionNumber { get => GetValue(() => SessionNumber); set => SetValue(() => SessionNumber, value); }

    [Required(ErrorMessage = "Pole je povinné")]
    public string Name { get => GetValue(() => Name); set => SetValue(() => Name, value); }

    public DateTime Date { get => GetValue(() => Date); set => SetValue(() => Date, value); }

    [CustomValidation(typeof(EditorValidation), nameof(EditorValidation.ValidateTimeOfDay))]
    public string WarmUpBegin { get => GetValue(() => WarmUpBegin); set => SetValue(() => WarmUpBegin, value); }

    [CustomValidation(typeof(EditorValidation), nameof(EditorValidation.ValidateTimeOfDay))]
    public string WarmUpEnd { get => GetValue(() => WarmUpEnd); set => SetValue(() => WarmUpEnd, value); }

    [CustomValidation(typeof(EditorValidation), nameof(EditorValidation.ValidateTimeOfDay))]
    public string SessionBegin { get => GetValue(() => SessionBegin); set => SetValue(() => SessionBegin, value); }

    public string Note { get => GetValue(() => Note); set => SetValue(() => Note, value); }

    public void Load(Session? session)
    {
        this.session = session;
        var context = Context.Value;
        // A new session gets the number one above the highest. Sessions 1 and 3 give 4, and with
        // no sessions DefaultIfEmpty gives 0, so the number is 1.
        SessionNumber = session?.SessionNumber ?? context.Sessions.Select(s => s.SessionNumber).DefaultIfEmpty().Max() + 1;
        // A new session's default name is built from the number chosen just above.
        Name = session?.Name ?? $"{SessionNumber}. část";
        // A new session is dated on the competition's first day.
        Date = session?.Date ?? context.Competition.DateSince;
        // The fixed default times apply only to a new session; a loaded session shows its own
        // times as text.
        WarmUpBegin = session?.WarmUpBegin.ToString() ?? "08:00";
        WarmUpEnd = session?.WarmUpEnd.ToString() ?? "08:50";
        SessionBegin = session?.SessionBegin.ToString() ?? "09:00";
        Note = session?.Note ?? string.Empty;
        // Validating Name at load marks an empty name as an error before any edit is made.
        OnValidate(nameof(Name));
    }

    private void Save()
    {
        if (session == null)
        {
            // The new session is built from the fields and added to Context.Sessions. The
            // assignments below then cover new and existing sessions alike, including Note, which
            // the constructor does not take.
            session = new Session(SessionNumber, Name, Date, new Time(WarmUpBegin), new Time(WarmUpEnd), new Time(SessionBegin));
            Context.Value.Sessions.Add(session);
        }

        session.SessionNumber = SessionNumber;
        session.Name = Name;
        session.Date = Date;
        session.WarmUpBegin = new Time(WarmUpBegin);
        session.WarmUpEnd = new Time(WarmUpEnd);
        session.SessionBegin = new Time(SessionBegin);
        session.Note = Note;
    }
}
