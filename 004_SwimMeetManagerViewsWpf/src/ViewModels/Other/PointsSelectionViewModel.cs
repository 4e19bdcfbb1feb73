/*
 * Holds a choice of one FINA points table, keyed by string, and one masters table, keyed by int,
 * from two lists the owner fills. Either selection may be null, and IsValid is always true
 * regardless.
 */
using System.Collections.ObjectModel;

using SwimMeetManager.Views.Wpf.ViewModels.Base;

namespace SwimMeetManager.Views.Wpf.ViewModels.Other;

public class PointsSelectionViewModel : ViewModelBase
{
    public ListItem<string>? SelectedFinaTable
    {
        get => GetValue(() => SelectedFinaTable);
        set => SetValue(() => SelectedFinaTable, value);
    }

    public ListItem<int>? SelectedMastersTable
    {
        get => GetValue(() => SelectedMastersTable);
        set => SetValue(() => SelectedMastersTable, value);
    }

    public ObservableCollection<ListItem<string>> FinaTables { get; } = new ObservableCollection<ListItem<string>>();
    public ObservableCollection<ListItem<int>> MastersTables { get; } = new ObservableCollection<ListItem<int>>();

    public override bool IsValid { get => true; }
}
