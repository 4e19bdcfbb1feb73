using SwimMeetManager.Core.Data;

namespace SwimMeetManager.Views.Wpf.Services;

/// <summary>
/// Connection to the pool's timing device on a serial port; each information it sends is raised
/// as MessageReceived (not on the UI thread).
/// </summary>
public interface IOnlineResultsService
{
    event EventHandler<EventArgs<OnlineResultMessage>>? MessageReceived;

    bool IsConnected { get; }

    void Connect(string port, string protocol);

    void Disconnect();
}
