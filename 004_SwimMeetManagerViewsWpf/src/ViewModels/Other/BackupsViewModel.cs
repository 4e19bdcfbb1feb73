using DataModel;
using DataModel.Serialization.Competition;

namespace SwimMeetManager.Views.Wpf.ViewModels.Other;

/// <summary>
/// The backups of the open competition, the newest first, as the settings' backup interval and count make them. OK
/// puts the chosen backup in place of the competition file and opens it, after asking.
/// </summary>
public class BackupsViewModel : ViewModelBase
{
    private Core.Data.Lazy<Settings> Settings { get; } = new();
    private Core.Data.Lazy<IDialogService> DialogService { get; } = new();
    private CompetitionBackups? backups;
    private string? competitionPath;

    public BackupsViewModel()
    {
        RequestClose += Restore;
    }

    public ObservableCollection<BackupFile> Backups { get; } = [];

    public string Description { get => GetValue(() => Description); set => SetValue(() => Description, value); }

    [Required(ErrorMessage = "Vyberte zálohu")]
    public BackupFile? SelectedBackup { get => GetValue(() => SelectedBackup); set => SetValue(() => SelectedBackup, value); }

    /// <summary>
    /// Set when OK opened a backup.
    /// </summary>
    public bool Restored { get; private set; }

    public void Load(CompetitionBackups backups, string competitionPath)
    {
        this.backups = backups;
        this.competitionPath = competitionPath;
        var app = Settings.Value.App;
        Description = !backups.IsEnabled
            ? "Zálohování je vypnuto."
            : app.BackupCount > 0
                ? $"Záloha každých {app.BackupInterval} min, uchovává se posledních {app.BackupCount} záloh ve složce {backups.Folder}."
                : $"Záloha každých {app.BackupInterval} min, uchovávají se všechny zálohy ve složce {backups.Folder}.";
        Backups.Clear();
        backups.GetBackups(competitionPath).ForEach(Backups.Add);
        OnValidate(nameof(SelectedBackup));
    }

    private void Restore()
    {
        if (DialogService.Value.ShowQuestion($"Opravdu chcete obnovit závod ze zálohy z {SelectedBackup!.Created:g}? Změny od té doby budou ztraceny.") == true)
        {
            backups!.Restore(SelectedBackup.Path, competitionPath!);
            Restored = true;
        }
    }
}
