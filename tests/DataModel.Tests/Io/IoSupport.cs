using System.Text;
using SwimMeetManager.Core;
using SwimMeetManager.Core.Data;
using SwimMeetManager.Core.Services;

namespace DataModel.Tests.Io;

/// <summary>
/// Shared set-up of the import and export tests: the competition of <see cref="CompetitionFile"/> with the distances
/// named as the federation's files write them ("100", "4x50"), a temp folder and recording dialogs.
/// </summary>
public static class Io
{
    public static DataContext Open()
    {
        var context = CompetitionFile.Open();
        var settings = Repository.Resolve<Settings>();
        settings.Distances[0].Name = "100";
        settings.Distances[1].Name = "4x50";
        return context;
    }

    public static Settings Settings => Repository.Resolve<Settings>();

    public static string TempFolder() => Directory.CreateTempSubdirectory("datamodel-io").FullName;

    /// <summary>
    /// Writes the lines into a new file of a temp folder in the program's encoding (Windows-1250).
    /// </summary>
    public static string WriteFile(string name, params string[] lines)
    {
        var path = Path.Combine(TempFolder(), name);
        File.WriteAllText(path, string.Join("\r\n", lines) + "\r\n", new DataContext().DefaultEncoding);
        return path;
    }

    public static string[] ReadLines(string path) => File.ReadAllLines(path, new DataContext().DefaultEncoding);
}

public class RecordingDialogs : IDialogService
{
    public List<string> Messages { get; } = [];

    public void ShowInfo(FormattableString message) => Messages.Add("info: " + message);
    public void ShowWarning(FormattableString message) => Messages.Add("warning: " + message);
    public void ShowError(FormattableString message) => Messages.Add("error: " + message);
    public void ShowError(Exception ex, string? message = null) => Messages.Add($"error: {message}: {ex.Message}");
    public bool? ShowQuestion(FormattableString message) => throw new NotSupportedException();
    public string? ShowOpenFile(params FileFilter[] filters) => throw new NotSupportedException();
    public string?[] ShowOpenFiles(params FileFilter[] filters) => throw new NotSupportedException();
    public string? ShowSaveFile(params FileFilter[] filters) => throw new NotSupportedException();
    public string? ShowSaveFile(string fileName, params FileFilter[] filters) => throw new NotSupportedException();
    public string? ShowOpenDirectory(string? selectedPath = null) => throw new NotSupportedException();
}

public class RecordingLogger : IServiceLogger
{
    public List<Exception> Errors { get; } = [];

    public Task LogErrorAsync(Exception ex)
    {
        Errors.Add(ex);
        return Task.CompletedTask;
    }
}
