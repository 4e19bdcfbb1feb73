namespace SwimMeetManager.Views.Wpf.ViewModels.Base;

/// <summary>
/// Base of every dialog's view model. CloseCommand confirms the dialog: it can run only while the
/// view model is valid and raises RequestClose, on which the window closes.
/// </summary>
public abstract class ViewModelBase : PropertyChangedNotification
{
    protected ViewModelBase()
    {
        CloseCommand = new RelayCommand(_ => Close(), _ => IsValid);
        IsValidChanged += (_, _) => CloseCommand.RaiseCanExecuteChanged(this, EventArgs.Empty);
    }

    public event Action? RequestClose;

    public RelayCommand CloseCommand { get; }

    protected void Close()
    {
        RequestClose?.Invoke();
    }
}
