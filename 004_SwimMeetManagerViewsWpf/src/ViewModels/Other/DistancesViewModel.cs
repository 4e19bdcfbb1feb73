/*
 * Edits the list of distances: it adds new ones with preset defaults and deletes user-created ones
 * after confirmation. It owns the name-uniqueness check and hands it to each distance it creates,
 * so that distance validates its Name against the whole list. The list is valid when all distances
 * are valid, and changes are reported through RaiseIsValidChanged.
 */
namespace SwimMeetManager.Views.Wpf.ViewModels.Other;

public class DistancesViewModel : ViewModelBase
{
    private Core.Data.Lazy<IDialogService> DialogService { get; } = new();

    public ObservableCollection<DistanceViewModel> Distances { get; } = [];

    public DistancesViewModel()
    {
        // The limit is one rather than zero because the distance being validated is itself in the
        // list. For example, entries named 100m and 100M give a count of two, so both fail.
        ValidateNameFunc = name => Distances.Count(x => string.Equals(name, x.Name, StringComparison.OrdinalIgnoreCase)) <= 1;

        Distances.HandleOnValidationChanged(RaiseIsValidChanged);

        AddDistanceCommand = new RelayCommand(_ => AddDistance());
        DeleteDistanceCommand = new RelayCommand(_ => DeleteDistance(SelectedDistance), CanDeleteDistance);
    }

    public Func<string, bool> ValidateNameFunc { get; }

    public RelayCommand AddDistanceCommand { get; }

    public RelayCommand DeleteDistanceCommand { get; }

    public bool EditVisible
    {
        get => GetValue<bool>(() => EditVisible);
        set => SetValue(() => EditVisible, value);
    }

    public DistanceViewModel? SelectedDistance
    {
        get => GetValue<DistanceViewModel?>(() => SelectedDistance);
        set
        {
            SetValue(() => SelectedDistance, value);
            EditVisible = value != null;
            DeleteDistanceCommand.RaiseCanExecuteChanged(this, EventArgs.Empty);
        }
    }

    public override bool IsValid => Distances.All(x => x.IsValid);

    private bool CanDeleteDistance(object parameter)
    {
        if(SelectedDistance == null)
        {
            return false;
        }

        // System distances can be selected but not deleted.
        return SelectedDistance.IsSystem == false;
    }

    private void DeleteDistance(DistanceViewModel distance)
    {
        if (DialogService.Value.ShowQuestion($"Opravdu chcete smazat trať {distance.Name}?") == true)
        {
            Distances.Remove(distance);
        }
    }

    private void AddDistance()
    {
        var distance = new DistanceViewModel
        {
            IsFinaType = true,
            IsMastersType = true,
            IsFinswimmingType = true,
            DistanceType = DistanceType.Individual,
            Length = 50,
            SplitLength = 50,
            SectionCount = 4,
            UseDefaultSplitLength = true,
            CanEdit = true
        };
        // Without this assignment the new distance would skip the uniqueness check.
        distance.ValidateNameFunc = ValidateNameFunc;
        Distances.Add(distance);
        SelectedDistance = distance;
    }
}
