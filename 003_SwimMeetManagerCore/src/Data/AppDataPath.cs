namespace SwimMeetManager.Core.Data;

/// <summary>
/// The folder holding the program's own data (configuration files, the browser's user data).
/// </summary>
public class AppDataPath
{
    public AppDataPath(string path)
    {
        Path = path;
    }

    public string Path { get; }
}
