/*
 * Presents import warnings as a checkable list. Each ListItem wraps the source object, its message
 * text and the input line it came from. Selecting an item exposes its line through SelectedLine.
 * Commands check or uncheck all items, or toggle the selected one. The view model always reports
 * valid.
 */
namespace SwimMeetManager.Views.Wpf.ViewModels.Other;

public class ListItem : PropertyChangedNotification
{
    public ListItem(object item, string text, string line, bool isChecked)
    {
        Item = item;
        Text = text;
        Line = line;
        IsChecked = isChecked;
    }

    public object Item { get; }

    public bool IsChecked
    { 
        get => GetValue<bool>(nameof(IsChecked)); 
        set => SetValue(nameof(IsChecked), value); 
    }

    public string Text { get; set; }

    public string Line { get; }
}

public class ImportEntriesWarningsViewModel : ViewModelBase
{
    public ObservableCollection<ListItem> Items { get; } = [];

    public ImportEntriesWarningsViewModel()
    {
        SelectAllCommand = new RelayCommand(SelectAll);
        CheckItemCommand = new RelayCommand(CheckItem);
    }

    public ICommand SelectAllCommand { get; }
    
    public ICommand CheckItemCommand { get; }

    public ListItem SelectedItem
    {
        get => GetValue<ListItem>(nameof(SelectedItem));
        set
        {
            SetValue(nameof(SelectedItem), value);
            // Clearing the selection sets an empty line instead of null.
            SelectedLine = value?.Line ?? string.Empty;
        }
    }

    public string SelectedLine
    {
        get => GetValue<string>(nameof(SelectedLine));
        set => SetValue(nameof(SelectedLine), value);
    }

    public override bool IsValid
    { 
        get => true; 
        // The setter ignores assignments, so IsValid stays true.
        set { } 
    }

    private void SelectAll(object parameter)
    {
        // The command parameter must be a bool; anything else, including null, leaves the checks
        // unchanged.
        if (parameter is not bool isChecked)
        {
            return;
        }

        foreach (var item in Items)
        {
            item.IsChecked = isChecked;
        }
    }

    private void CheckItem(object parameter)
    {
        if (SelectedItem != null)
        {
            SelectedItem.IsChecked = !SelectedItem.IsChecked;
        }
    }
}
