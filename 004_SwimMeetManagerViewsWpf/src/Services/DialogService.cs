/*
 * Wraps WPF message boxes and the Win32 open, save and folder dialogs behind IDialogService, each
 * owned by the window that Owner finds. Messages arrive as FormattableString and are formatted by
 * ToString with the current culture. Results come back as null, or as an empty array, when the
 * user cancels.
 */
using Microsoft.Win32;
using System.Text;

namespace SwimMeetManager.Views.Wpf.Services;

/// <summary>
/// The program's message boxes and file and folder dialogs, owned by the active window.
/// </summary>
public class DialogService : IDialogService
{
    private const string Caption = "SwimMeetManager";

    public void ShowInfo(FormattableString message) => Show(message.ToString(), MessageBoxButton.OK, MessageBoxImage.Information);

    public void ShowWarning(FormattableString message) => Show(message.ToString(), MessageBoxButton.OK, MessageBoxImage.Warning);

    public void ShowError(FormattableString message) => Show(message.ToString(), MessageBoxButton.OK, MessageBoxImage.Error);

    /// <summary>
    /// Lists the optional lead message, then the message of each exception down the InnerException
    /// chain, one per line; for example, a lead text plus an exception that wraps one inner
    /// exception gives three lines. TrimEnd drops the final newline.
    /// </summary>
    public void ShowError(Exception ex, string? message = null)
    {
        var text = new StringBuilder();
        if (!string.IsNullOrEmpty(message))
        {
            text.AppendLine(message);
        }

        for (Exception? e = ex; e != null; e = e.InnerException)
        {
            text.AppendLine(e.Message);
        }

        Show(text.ToString().TrimEnd(), MessageBoxButton.OK, MessageBoxImage.Error);
    }

    /// <summary>
    /// Cancel, or closing the box, maps to null, so callers can tell cancelling apart from
    /// answering No.
    /// </summary>
    public bool? ShowQuestion(FormattableString message)
    {
        return Show(message.ToString(), MessageBoxButton.YesNoCancel, MessageBoxImage.Question) switch
        {
            MessageBoxResult.Yes => true,
            MessageBoxResult.No => false,
            _ => null
        };
    }

    public string? ShowOpenFile(params FileFilter[] filters)
    {
        var dialog = new OpenFileDialog { Filter = GetFilter(filters) };
        return ShowDialog(dialog) ? dialog.FileName : null;
    }

    /// <summary>
    /// Cancelling returns an empty array, never null.
    /// </summary>
    public string?[] ShowOpenFiles(params FileFilter[] filters)
    {
        var dialog = new OpenFileDialog { Filter = GetFilter(filters), Multiselect = true };
        return ShowDialog(dialog) ? dialog.FileNames : [];
    }

    /// <summary>
    /// The dialog starts with no file name filled in.
    /// </summary>
    public string? ShowSaveFile(params FileFilter[] filters) => ShowSaveFile(string.Empty, filters);

    public string? ShowSaveFile(string fileName, params FileFilter[] filters)
    {
        var dialog = new SaveFileDialog { Filter = GetFilter(filters), FileName = fileName };
        return ShowDialog(dialog) ? dialog.FileName : null;
    }

    public string? ShowOpenDirectory(string? selectedPath = null)
    {
        var dialog = new OpenFolderDialog { InitialDirectory = selectedPath ?? string.Empty };
        return ShowDialog(dialog) ? dialog.FolderName : null;
    }

    /// <summary>
    /// Takes the application's active window, else its main window, else null when there is no
    /// application object; dialogs without an owner are shown unowned.
    /// </summary>
    private static Window? Owner => Application.Current?.Windows.OfType<Window>().FirstOrDefault(x => x.IsActive) ?? Application.Current?.MainWindow;

    private static bool ShowDialog(CommonDialog dialog)
    {
        var owner = Owner;
        // The dialogs return bool?; only an explicit true counts as confirmed.
        return (owner != null ? dialog.ShowDialog(owner) : dialog.ShowDialog()) == true;
    }

    private static MessageBoxResult Show(string text, MessageBoxButton buttons, MessageBoxImage image)
    {
        var owner = Owner;
        return owner != null
            ? MessageBox.Show(owner, text, Caption, buttons, image)
            : MessageBox.Show(text, Caption, buttons, image);
    }

    /// <summary>
    /// The dialogs' filter text: "description|pattern" pairs joined by '|'.
    /// </summary>
    private static string GetFilter(FileFilter[] filters)
    {
        // For example, the filter ("Sešit Excel (*.xlsx)", "*.xlsx") gives "Sešit Excel
        // (*.xlsx)|*.xlsx"; each further filter is appended after another '|'.
        return string.Join("|", filters.Select(x => $"{x.Description}|{x.Pattern}"));
    }
}
