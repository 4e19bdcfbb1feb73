using DataModel;

namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// Edits an entry's sub-position (its order among entries that share a place). OK writes it back.
/// </summary>
public class SubPositionViewModel : ViewModelBase
{
    private EntryBase? entry;

    public SubPositionViewModel()
    {
        RequestClose += Save;
    }

    public string EntryName { get => GetValue(() => EntryName); set => SetValue(() => EntryName, value); }

    [Range(0, 999, ErrorMessage = "Hodnota musí být v rozmezí 0 - 999")]
    public int SubPosition { get => GetValue(() => SubPosition); set => SetValue(() => SubPosition, value); }

    public void Load(EntryBase entry)
    {
        this.entry = entry;
        EntryName = entry.EntryName;
        SubPosition = entry.SubPosition;
    }

    private void Save()
    {
        entry!.SubPosition = SubPosition;
    }
}
