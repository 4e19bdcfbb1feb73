using DataModel;

namespace SwimMeetManager.Views.Wpf.ViewModels.Other;

/// <summary>
/// The program's name, version and web address, from the settings.
/// </summary>
public class AboutViewModel : ViewModelBase
{
    private Core.Data.Lazy<Settings> Settings { get; } = new();

    public string ApplicationName => Settings.Value.ApplicationName;

    /// <summary>
    /// The version the settings hold, else this assembly's.
    /// </summary>
    public string Version => Settings.Value.AssemblyVersion ?? ThisAssembly.AssemblyInformationalVersion;

    public string Web => Settings.Value.Web;
}
