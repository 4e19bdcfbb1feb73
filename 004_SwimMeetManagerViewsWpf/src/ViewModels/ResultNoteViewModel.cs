using DataModel;

namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// Edits an entry's result note and its disqualification (rule and reason, which may be picked from the settings'
/// disqualification list; both empty = not disqualified). OK writes them back.
/// </summary>
public class ResultNoteViewModel : ViewModelBase
{
    private Core.Data.Lazy<Settings> Settings { get; } = new();
    private EntryBase? entry;

    public ResultNoteViewModel()
    {
        RequestClose += Save;
    }

    public ObservableCollection<Disqualification> Disqualifications { get; } = [];

    public string EntryName { get => GetValue(() => EntryName); set => SetValue(() => EntryName, value); }

    public string Note { get => GetValue(() => Note); set => SetValue(() => Note, value); }

    public string DisqualificationRule { get => GetValue(() => DisqualificationRule); set => SetValue(() => DisqualificationRule, value); }

    public string DisqualificationReason { get => GetValue(() => DisqualificationReason); set => SetValue(() => DisqualificationReason, value); }

    /// <summary>
    /// Picking a disqualification from the list fills the rule and the reason.
    /// </summary>
    public Disqualification? SelectedDisqualification
    {
        get => GetValue(() => SelectedDisqualification);
        set
        {
            SetValue(() => SelectedDisqualification, value);
            if (value != null)
            {
                DisqualificationRule = value.Rule;
                DisqualificationReason = value.Reason;
            }
        }
    }

    public void Load(EntryBase entry)
    {
        this.entry = entry;
        Disqualifications.Clear();
        foreach (var disqualification in Settings.Value.Disqualifications)
        {
            Disqualifications.Add(disqualification);
        }

        EntryName = entry.EntryName;
        Note = entry.Note;
        DisqualificationRule = entry.DisqualificationRule;
        DisqualificationReason = entry.DisqualificationReason;
    }

    private void Save()
    {
        entry!.Note = Note ?? string.Empty;
        entry.DisqualificationRule = DisqualificationRule ?? string.Empty;
        entry.DisqualificationReason = DisqualificationReason ?? string.Empty;
    }
}
