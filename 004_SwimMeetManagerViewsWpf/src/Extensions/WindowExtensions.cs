using System.Windows;
using System.Windows.Input;

namespace SwimMeetManager.Views.Wpf.Extensions;

public static class WindowExtensions
{
    /// <summary>
    /// The view model is the window's DataContext, which the window's XAML creates.
    /// </summary>
    public static T GetViewModel<T>(this Window window)
    {
        return (T)window.DataContext;
    }

    /// <summary>
    /// Enter confirms the dialog through the view model's CloseCommand (only while it is valid);
    /// Escape closes the window without confirming.
    /// </summary>
    public static void RegisterKeyShortcuts(this Window window, ViewModelBase viewModel)
    {
        window.InputBindings.Add(new KeyBinding(viewModel.CloseCommand, Key.Enter, ModifierKeys.None));
        window.InputBindings.Add(new KeyBinding(new RelayCommand(_ => window.Close()), Key.Escape, ModifierKeys.None));
    }
}
