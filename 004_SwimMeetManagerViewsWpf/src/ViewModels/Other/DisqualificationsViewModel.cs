/*
 * Manages a list of disqualification entries, each a rule with a reason, that the user can add,
 * select, delete and exchange with CSV files. The dialog service supplies the file name, and
 * delegates set by the host do the actual reading and writing. The list is valid only when every
 * entry is valid. Entry validation changes are forwarded to RaiseIsValidChanged.
 * DisqualificationViewModel is the entry type, and both its fields are required.
 */
namespace SwimMeetManager.Views.Wpf.ViewModels.Other;

public class DisqualificationsViewModel : ViewModelBase
{
    private Core.Data.Lazy<IDialogService> DialogService { get; } = new();

    public ObservableCollection<DisqualificationViewModel> Items { get; } = [];

    public DisqualificationsViewModel()
    {
        AddItemCommand = new RelayCommand(_ => AddItem());
        DeleteItemCommand = new RelayCommand(_ => DeleteItem(SelectedItem), _ => SelectedItem != null);
        SaveToFileCommand = new RelayCommand(_ => SaveToFile());
        LoadFromFileCommand = new RelayCommand(_ => LoadFromFile());

        // Hooks the items' validation changes so the list's IsValid is re-raised whenever an entry
        // becomes valid or invalid.
        Items.HandleOnValidationChanged(RaiseIsValidChanged);
    }

    public RelayCommand AddItemCommand { get; }

    public RelayCommand DeleteItemCommand { get; }

    public RelayCommand SaveToFileCommand { get; }

    public RelayCommand LoadFromFileCommand { get; }

    public Action<string, IEnumerable<DisqualificationViewModel>>? SaveToFileAction { get; set; }

    public Func<string, IEnumerable<DisqualificationViewModel>>? LoadFromFileFunc { get; set; }

    public bool CanEdit
    {
        get => GetValue<bool>(() => CanEdit);
        set => SetValue(() => CanEdit, value);
    }

    public DisqualificationViewModel SelectedItem
    {
        get => GetValue<DisqualificationViewModel>(() => SelectedItem);
        set
        {
            SetValue(() => SelectedItem, value);
            // The edit panel shows only when there is a selection and CanEdit is true. Clearing
            // the selection hides the panel but keeps the last SelectedRule and SelectedReason
            // values, because they are copied only for a non-null item.
            EditVisible = value != null && CanEdit;
            if (value != null)
            {
                SelectedRule = value.Rule;
                SelectedReason = value.Reason;
            }
            DeleteItemCommand.RaiseCanExecuteChanged(this, EventArgs.Empty);
        }
    }

    [Required(ErrorMessage = "Pole je povinné!")]
    public string SelectedRule
    {
        get => GetValue<string>(() => SelectedRule);
        set => SetValue(() => SelectedRule, value);
    }

    [Required(ErrorMessage = "Pole je povinné!")]
    public string SelectedReason
    {
        get => GetValue<string>(() => SelectedReason);
        set => SetValue(() => SelectedReason, value);
    }

    public bool EditVisible
    {
        get => GetValue<bool>(() => EditVisible);
        set => SetValue(() => EditVisible, value);
    }

    /// <summary>
    /// An empty list counts as valid, since All returns true when there are no items.
    /// </summary>
    public override bool IsValid => Items.All(x => x.IsValid);

    private void DeleteItem(DisqualificationViewModel item)
    {
        if (DialogService.Value.ShowQuestion($"Opravdu chcete smazat vybranou položku?") == true)
        {
            Items.Remove(item);
        }
    }

    private void AddItem()
    {
        // A new entry starts marked invalid, so the list reports invalid right after an add.
        var viewModel = new DisqualificationViewModel { IsValid = false };
        Items.Add(viewModel);
        SelectedItem = viewModel;
    }

    private void SaveToFile()
    {
        var specs = new FileFilter("*.csv");

        var fileName = DialogService.Value.ShowSaveFile(specs);
        // A cancelled dialog yields a null or empty name, and then nothing is written.
        if(!string.IsNullOrEmpty(fileName))
        {
            SaveToFileAction?.Invoke(fileName, Items);
        }
    }

    private void LoadFromFile()
    {
        var specs = new FileFilter("*.csv");

        var fileName = DialogService.Value.ShowOpenFile(specs);
        if (!string.IsNullOrEmpty(fileName))
        {
            var items = LoadFromFileFunc?.Invoke(fileName)?.ToList();
            // Items are replaced only when the loader returns at least one entry. A missing
            // loader, a null result or an empty file keeps the current list.
            if (items?.Count > 0)
            {
                Items.Clear();
                items.ForEach(Items.Add);
            }
        }
    }
}

public class DisqualificationViewModel : ViewModelBase
{
    [Required(ErrorMessage = "Pole je povinné!")]
    public string Rule
    {
        get => GetValue<string>(() => Rule)!;
        set => SetValue(() => Rule, value);
    }

    [Required(ErrorMessage = "Pole je povinné!")]
    public string Reason
    {
        get => GetValue<string>(() => Reason)!;
        set => SetValue(() => Reason, value);
    }
}
