/*
 * Edits an in-memory list of clubs: the user adds, selects and deletes ClubCounterViewModel
 * entries, and host-supplied delegates can replace or write out the whole list. ClubsSource is a
 * view over Clubs sorted by ShortName, while Clubs itself keeps insertion order. Countries and
 * Regions are choice lists that AddClub copies into each club it builds. The selection drives
 * EditVisible and whether the delete command is enabled.
 */
namespace SwimMeetManager.Views.Wpf.ViewModels.Other;

public class ClubsCounterViewModel : ViewModelBase
{
    private Core.Data.Lazy<IDialogService> DialogService { get; } = new();

    public ObservableCollection<ClubCounterViewModel> Clubs { get; } = [];
    public ObservableCollection<string> Countries { get; } = [];
    public ObservableCollection<string> Regions { get; } = [];

    public ClubsCounterViewModel()
    {
        // The view wraps the same Clubs collection, so adds and removes appear in it without
        // copying. The sort names the ShortName property as a string.
        ClubsSource = new ListCollectionView(Clubs);
        ClubsSource.SortDescriptions.Add(new SortDescription("ShortName", ListSortDirection.Ascending));

        AddClubCommand = new RelayCommand(_ => AddClub());
        DeleteClubCommand = new RelayCommand(_ => DeleteClub(SelectedClub), _ => SelectedClub != null);
        LoadFromFileCommand = new RelayCommand(_ => LoadFromFile());
        SaveToFileCommand = new RelayCommand(_ => SaveToFile());
    }

    public ListCollectionView ClubsSource { get; }

    public RelayCommand LoadFromFileCommand { get; }

    public RelayCommand SaveToFileCommand { get; }

    public RelayCommand AddClubCommand { get; }

    public RelayCommand DeleteClubCommand { get; }

    public Func<List<ClubCounterViewModel>?>? LoadFromFileAction { get; set; }

    public Action<List<ClubCounterViewModel>>? SaveToFileAction { get; set; }

    public ClubCounterViewModel? SelectedClub
    {
        get => GetValue<ClubCounterViewModel?>(() => SelectedClub);
        set
        {
            SetValue(() => SelectedClub, value);

            EditVisible = value != null;

            // Re-evaluates the delete command's CanExecute, which depends on the selection just
            // set.
            DeleteClubCommand.RaiseCanExecuteChanged(this, EventArgs.Empty);
        }
    }

    public bool EditVisible
    {
        get => GetValue<bool>(() => EditVisible);
        set => SetValue(() => EditVisible, value);
    }

    public override bool IsValid => true;

    private void AddClub()
    {
        var clubViewModel = new ClubCounterViewModel { ShortName = "", Country = "CZE" };

        foreach(var item in Regions)
        {
            clubViewModel.Regions.Add(item);
        }

        foreach (var item in Countries)
        {
            clubViewModel.Countries.Add(item);
        }

        // A club that is still empty is reused and selected instead of adding another, so repeated
        // Add clicks keep at most one blank entry. In that case the freshly built club is dropped.
        var emptyClub = Clubs.FirstOrDefault(x => x.IsEmpty);

        if (emptyClub != null)
        {
            clubViewModel = emptyClub;
        }
        else
        {
            Clubs.Add(clubViewModel);
        }

        SelectedClub = clubViewModel;
    }

    private void DeleteClub(ClubCounterViewModel club)
    {
        if (DialogService.Value.ShowQuestion($"Opravdu chcete smazat klub {club.Name}?") == true)
        {
            Clubs.Remove(club);
        }
    }

    private void LoadFromFile()
    {
        var items = LoadFromFileAction?.Invoke();

        // A null or empty result leaves the current list untouched instead of clearing it.
        if(items == null || items.Count == 0)
        {
            return;
        }

        Clubs.Clear();
        items.ForEach(Clubs.Add);
    }

    private void SaveToFile()
    {
        SaveToFileAction?.Invoke(Clubs.ToList());
    }
}
