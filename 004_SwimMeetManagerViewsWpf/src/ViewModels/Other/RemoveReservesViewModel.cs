/*
 * Collects the options for removing reserves: an entries limit, and flags for removing competitors
 * and entries. The command forwards these to RemoveReservesAction.
 */
using System;

namespace SwimMeetManager.Views.Wpf.ViewModels.Other;

public class RemoveReservesViewModel : ViewModelBase
{
    public RemoveReservesViewModel()
    {
        RemoveReservesCommand = new RelayCommand(o => RemoveReserves());
    }

    public RelayCommand RemoveReservesCommand { get; }

    public int EntriesLimit
    {
        get => GetValue(() => EntriesLimit);
        set => SetValue(() => EntriesLimit, value);
    }

    public bool RemoveCompetitors
    {
        get => GetValue(() => RemoveCompetitors);
        set => SetValue(() => RemoveCompetitors, value);
    }

    public bool RemoveEntries
    {
        get => GetValue(() => RemoveEntries);
        set => SetValue(() => RemoveEntries, value);
    }

    public Action<int, bool, bool> RemoveReservesAction { get; set; }

    private void RemoveReserves()
    {
        // Arguments go in the order limit, competitors, entries. When no action is assigned, the
        // command does nothing.
        RemoveReservesAction?.Invoke(EntriesLimit, RemoveCompetitors, RemoveEntries);
    }
}
