/*
 * Configures an Omega results source: the Omega type, the folder result files are read from, a
 * backup folder and a file name pattern. Description gives the user a Czech explanation of that
 * pattern. Both folder commands go through SetFolder, which asks the dialog service for a
 * directory and hands it to the property setter chosen by each command.
 */
using SwimMeetManager.Core.Data;
using SwimMeetManager.Core.Services;
using SwimMeetManager.Views.Wpf.Enums;

namespace SwimMeetManager.Views.Wpf.ViewModels.Other;

public class OmegaSourceViewModel : ViewModelBase
{
    public OmegaSourceViewModel()
    {
        OpenFolderCommand = new RelayCommand(OpenFolderAction);
        OpenBackupFolderCommand = new RelayCommand(OpenBackupFolderAction);
    }

    public RelayCommand OpenFolderCommand { get; }
    public RelayCommand OpenBackupFolderCommand { get; }
    /// <summary>
    /// Value is read only inside SetFolder, so the dialog service is touched only when a folder
    /// command runs.
    /// </summary>
    private SwimMeetManager.Core.Data.Lazy<IDialogService> DialogService { get; } = new SwimMeetManager.Core.Data.Lazy<IDialogService>();

    public OmegaType OmegaType
    {
        get => GetValue(() => OmegaType);
        set => SetValue(() => OmegaType, value);
    }

    public string FolderPath
    {
        get => GetValue(() => FolderPath);
        set => SetValue(() => FolderPath, value);
    }

    public string BackupFolderPath
    {
        get => GetValue(() => BackupFolderPath);
        set => SetValue(() => BackupFolderPath, value);
    }

    public string FileNamePattern
    {
        get => GetValue(() => FileNamePattern);
        set => SetValue(() => FileNamePattern, value);
    }

    /// <summary>
    /// The text explains the default pattern {0:D2}{1:D4}_{2:D2}.dat: the event number padded to
    /// two digits, the start of the birth-year range padded to four, and the heat number padded to
    /// two. In .NET format notation, event 5, year 1990 and heat 3 would give 051990_03.dat.
    /// </summary>
    public string Description
    {
        get
        {
            return
"""
Načítá výsledky z txt souborů s výchozí jmennou konvencí {0:D2}{1:D4}_{2:D2}.dat
Tato konvence lze volitelně upravit. Výraz mezi složenýma závorkama je nahrazen podle popisu níže. Všechno ostatní je bráno jako statický text.

Popis výrazů:
{0:D2} - Číslo disciplíny (D2 - Dvou místné, doplněno zleva nulama)
{1:D4} - Ročník narození OD. (D4 - Čtyř místné, doplněno zleva nulama)
{2:D2} - Číslo rozplavby (D2 - Dvou místné, doplněno zleva nulama)

Načítají se pouze disciplíny, které nejsou označené jako doplavané.
Finálové disciplíny mají stejnou jmennou konvenci jako rozplavby (nerozlišuje se A nebo B, ale rozplavba).
""";
        }
    }

    private void OpenFolderAction(object parameter)
    {
        SetFolder(path => FolderPath = path);
    }

    private void OpenBackupFolderAction(object parameter)
    {
        SetFolder(path => BackupFolderPath = path);
    }

    /// <summary>
    /// The setter runs only for a non-null, non-empty folder, so an empty dialog result leaves the
    /// current path as it was.
    /// </summary>
    private void SetFolder(Action<string> setAction)
    {
        var folder = DialogService.Value.ShowOpenDirectory();
        if (!string.IsNullOrEmpty(folder))
            setAction(folder);
    }

    /// <summary>
    /// IsValid always reads true, and the empty setter discards any assignment.
    /// </summary>
    public override bool IsValid { get => true; set { } }
}
