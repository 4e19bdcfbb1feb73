using DataModel;
using DataModel.Pdf.Base;
using DataModel.Services;

namespace SwimMeetManager.Views.Wpf.ViewModels.Base;

/// <summary>
/// Base of the printing screens' view models, which hold the options of one printout.
/// PrintCommand builds the printout from the options and the open competition, writes the PDF to
/// a temporary file and opens it in the PDF viewer; SaveCommand writes it to a file the user
/// chooses.
/// </summary>
public abstract class PrintViewModel : ViewModelBase
{
    private static readonly FileFilter PdfFilter = new("PDF (*.pdf)", "*.pdf");

    private Core.Data.Lazy<IDialogService> DialogService { get; } = new();

    private Core.Data.Lazy<Settings> Settings { get; } = new();

    protected PrintViewModel()
    {
        PrintCommand = new RelayCommand(_ => Print(), _ => IsValid);
        SaveCommand = new RelayCommand(_ => Save(), _ => IsValid);
        IsValidChanged += (_, _) =>
        {
            PrintCommand.RaiseCanExecuteChanged(this, EventArgs.Empty);
            SaveCommand.RaiseCanExecuteChanged(this, EventArgs.Empty);
        };
    }

    public RelayCommand PrintCommand { get; }

    public RelayCommand SaveCommand { get; }

    /// <summary>
    /// The page layout (header, footer, images, diploma texts) the printout is drawn in, chosen by
    /// name among <see cref="PageSettings"/>; without one the page is plain.
    /// </summary>
    public PageSetting PageSetting
    {
        get => GetValue(() => PageSetting) ?? new();
        set => SetValue(() => PageSetting, value);
    }

    /// <summary>
    /// The page layouts the screen offers; the opener fills them from the open competition.
    /// </summary>
    public ObservableCollection<PageSetting> PageSettings { get; } = [];

    /// <summary>
    /// The open competition.
    /// </summary>
    protected DataContext Context { get; } = new();

    /// <summary>
    /// Builds the printout from the screen's options.
    /// </summary>
    protected abstract PdfPrintBase CreatePrint();

    /// <summary>
    /// The competition's clubs ticked on the screen, by short name.
    /// </summary>
    protected List<Club> GetCheckedClubs(IEnumerable<ClubItemViewModel> items) =>
        Context.Clubs.Where(c => items.Any(x => x.IsChecked && x.Id == c.Id)).OrderBy(c => c.ShortName).ToList();

    /// <summary>
    /// The competition's events ticked on the screen, in session and event order.
    /// </summary>
    protected List<DataModel.Event> GetCheckedEvents(IEnumerable<EventItemViewModel> items) =>
        Context.Events.Where(e => items.Any(x => x.IsChecked && x.Id == e.Id))
            .OrderBy(e => e.Session.Order).ThenBy(e => e.Order).ToList();

    private void Print()
    {
        var name = GetType().Name.Replace("ViewModel", string.Empty);
        var path = new TempFileService(Settings.Value).GetTempFileName($"{name}.pdf", ".pdf");

        if (Write(path))
            Process.Start(new ProcessStartInfo(path) { UseShellExecute = true });
    }

    private void Save()
    {
        var path = DialogService.Value.ShowSaveFile(PdfFilter);

        if (path is not null && Write(path))
            DialogService.Value.ShowInfo($"Soubor {path} byl uložen.");
    }

    private bool Write(string path)
    {
        try
        {
            CreatePrint().Print(path);
            return true;
        }
        catch (Exception ex)
        {
            DialogService.Value.ShowError(ex, "Tisk se nepodařil.");
            return false;
        }
    }
}
