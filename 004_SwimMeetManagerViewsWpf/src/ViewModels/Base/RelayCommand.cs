/*
 * Turns an action and an optional predicate into an ICommand. Each CanExecuteChanged handler is
 * kept in two places: a private delegate that RaiseCanExecuteChanged fires, and
 * CommandManager.RequerySuggested.
 */
using System.Windows.Input;

namespace SwimMeetManager.Views.Wpf.ViewModels.Base;

/// <summary>
/// Command running the given action. CanExecuteChanged is raised by RaiseCanExecuteChanged and
/// whenever WPF re-queries its commands.
/// </summary>
public class RelayCommand : ICommand
{
    private readonly Action<object?> execute;
    private readonly Func<object?, bool>? canExecute;
    private EventHandler? canExecuteChanged;

    public RelayCommand(Action<object?> execute)
        : this(execute, null)
    {
    }

    public RelayCommand(Action<object?> execute, Func<object?, bool>? canExecute)
    {
        this.execute = execute;
        this.canExecute = canExecute;
    }

    /// <summary>
    /// Remove must undo both subscriptions made by add, or the handler would stay attached to
    /// RequerySuggested.
    /// </summary>
    public event EventHandler? CanExecuteChanged
    {
        add
        {
            canExecuteChanged += value;
            CommandManager.RequerySuggested += value;
        }
        remove
        {
            canExecuteChanged -= value;
            CommandManager.RequerySuggested -= value;
        }
    }

    public bool CanExecute(object? parameter)
    {
        // Without a predicate the command can always run.
        return canExecute?.Invoke(parameter) ?? true;
    }

    public void Execute(object? parameter)
    {
        execute(parameter);
    }

    public void RaiseCanExecuteChanged(object sender, EventArgs e)
    {
        canExecuteChanged?.Invoke(sender, e);
    }
}
