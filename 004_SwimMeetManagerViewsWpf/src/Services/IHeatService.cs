using SwimMeetManager.Views.Wpf.ViewModels.OnlineResults;

namespace SwimMeetManager.Views.Wpf.Services;

/// <summary>
/// The open competition's heats as the online results screen shows them.
/// </summary>
public interface IHeatService
{
    int FirstLane { get; }

    int LastLane { get; }

    /// <summary>
    /// The heat with its lanes' entries, or null when the competition has no such heat.
    /// </summary>
    Heat? GetHeat(int eventNumber, int heatNumber);

    /// <summary>
    /// Writes a timing message's time to the entry in its lane; currentDistance is the distance
    /// swum so far.
    /// </summary>
    void UpdateEntry(OnlineResultMessage message, int currentDistance);
}
