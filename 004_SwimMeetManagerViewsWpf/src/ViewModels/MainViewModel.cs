using DataModel;
using DataModel.Localizations;
using DataModel.Serialization.Competition;
using DataModel.Stream.Import;

namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// The main window: the open competition and the menu's commands. Each menu area keeps its
/// commands in its own part of this class (MainViewModel.*.cs); a command opens its screen with
/// its view model filled from the competition and joined to its back end.
/// </summary>
public partial class MainViewModel : ViewModelBase
{
    private Core.Data.Lazy<DataContext> Context { get; } = new();
    private Core.Data.Lazy<Settings> Settings { get; } = new();
    private Core.Data.Lazy<IDialogService> DialogService { get; } = new();

    public MainViewModel()
    {
        OpenCompetitionCommand = new RelayCommand(_ => OpenCompetition());
        ExitCommand = new RelayCommand(_ => Application.Current.Shutdown());
        StartEditors();
    }

    public RelayCommand OpenCompetitionCommand { get; }

    public RelayCommand ImportCompetitionCommand => new(_ => ImportCompetition());

    public RelayCommand ExitCommand { get; }

    public string Title { get => GetValue(() => Title) ?? "SwimMeetManager"; set => SetValue(() => Title, value); }

    public string CompetitionPath { get => GetValue(() => CompetitionPath); set => SetValue(() => CompetitionPath, value); }

    public bool IsCompetitionOpen { get => GetValue(() => IsCompetitionOpen); set => SetValue(() => IsCompetitionOpen, value); }

    public void OpenCompetition(string path)
    {
        try
        {
            new CompetitionFileReader(Context.Value, Settings.Value).Load(path);
            CompetitionPath = path;
            IsCompetitionOpen = true;
            Title = $"SwimMeetManager - {Context.Value.Competition.Title}";
            Settings.Value.App.LastCompetitionPath = path;
            SaveAppSettings();
            RefreshEvents();
            RefreshEditorMenus();
        }
        catch (Exception ex)
        {
            DialogService.Value.ShowError(ex, $"Závod {path} se nepodařilo otevřít.");
        }
    }

    private void OpenCompetition()
    {
        var path = DialogService.Value.ShowOpenFile(new FileFilter("Závod (*.zip)", "*.zip"), new FileFilter("Všechny soubory (*.*)", "*.*"));
        if (path != null)
        {
            OpenCompetition(path);
        }
    }

    /// <summary>
    /// A competition started from an exported results list: the open competition is emptied, the list is read into
    /// it and saved as the competition file the user names, which is then opened.
    /// </summary>
    private void ImportCompetition()
    {
        var path = DialogService.Value.ShowOpenFile(new FileFilter("Výsledková listina (*.csv; *.txt)", "*.csv;*.txt"), new FileFilter("Všechny soubory (*.*)", "*.*"));
        var competitionPath = path == null ? null : DialogService.Value.ShowSaveFile(Path.ChangeExtension(Path.GetFileName(path), ".zip"), new FileFilter("Závod (*.zip)", "*.zip"));
        if (competitionPath == null)
        {
            return;
        }

        try
        {
            Context.Value.Clear();
            new CompetitionReader(Settings.Value, Core.Repository.Resolve<ILocalizationManager>(), Context.Value).LoadCompetition(path!);
            new CompetitionFileWriter(Context.Value).Save(competitionPath);
            OpenCompetition(competitionPath);
        }
        catch (Exception ex)
        {
            // The competition that was open is gone, so its file is not saved over.
            IsCompetitionOpen = false;
            DialogService.Value.ShowError(ex, "Výsledkovou listinu se nepodařilo načíst.");
        }
    }

    /// <summary>
    /// Shows a screen as a dialog of the main window.
    /// </summary>
    private static bool? ShowDialog(Window view)
    {
        view.Owner = Application.Current.MainWindow;
        return view.ShowDialog();
    }
}
