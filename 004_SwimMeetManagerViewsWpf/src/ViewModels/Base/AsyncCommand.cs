using System.Windows.Input;

namespace SwimMeetManager.Views.Wpf.ViewModels.Base;

/// <summary>
/// Command running an asynchronous action with the command parameter; it cannot run again until
/// the running action ends.
/// </summary>
public class AsyncCommand<T> : ICommand
{
    private readonly Func<T, Task> execute;
    private bool isExecuting;

    public AsyncCommand(Func<T, Task> execute)
    {
        this.execute = execute;
    }

    public event EventHandler? CanExecuteChanged;

    public bool CanExecute(object? parameter)
    {
        return !isExecuting;
    }

    public async void Execute(object? parameter)
    {
        isExecuting = true;
        CanExecuteChanged?.Invoke(this, EventArgs.Empty);
        try
        {
            await execute(parameter is T value ? value : default!);
        }
        finally
        {
            isExecuting = false;
            CanExecuteChanged?.Invoke(this, EventArgs.Empty);
        }
    }
}
