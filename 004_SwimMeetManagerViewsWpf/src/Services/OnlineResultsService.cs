/*
 * Wraps the timing device's serial listener and turns each information it sends into an
 * OnlineResultMessage raised as MessageReceived. Only one listener is held at a time, because
 * Connect first closes any previous one. The new listener is stored only after it has started, so
 * a failed start leaves the service disconnected. ToMessage maps the device's enums onto the
 * screen's types and formats the time text.
 */
using RalteVik.Omega;
using InputType = RalteVik.Omega.InputType;

namespace SwimMeetManager.Views.Wpf.Services;

/// <summary>
/// The timing device on a serial port through 006's SerialPortListener; the protocol is the
/// listener's input type by name (OSM6, SwimTime). Each information the device sends is handed
/// on as an OnlineResultMessage.
/// </summary>
public class OnlineResultsService : IOnlineResultsService
{
    private SerialPortListener? listener;

    public event EventHandler<EventArgs<OnlineResultMessage>>? MessageReceived;

    public bool IsConnected => listener?.IsOpen == true;

    public void Connect(string port, string protocol)
    {
        Disconnect();
        // A protocol name that is not an InputType member makes Enum.Parse throw here, before any
        // listener exists; the earlier connection has already been closed.
        var settings = new SerialPortSettings { InputType = Enum.Parse<InputType>(protocol) };
        var serialPortListener = new SerialPortListener(port, settings);
        serialPortListener.InformationReceived += OnInformationReceived;
        try
        {
            serialPortListener.Start();
        }
        catch
        {
            // The listener that failed to start is disposed and the exception is rethrown, so the
            // listener field stays null and IsConnected stays false.
            serialPortListener.Dispose();
            throw;
        }

        listener = serialPortListener;
    }

    public void Disconnect()
    {
        if (listener != null)
        {
            // Unsubscribes before Dispose, so nothing from the closed listener reaches
            // MessageReceived.
            listener.InformationReceived -= OnInformationReceived;
            listener.Dispose();
            listener = null;
        }
    }

    private void OnInformationReceived(object? sender, OVM6EventArgs e)
    {
        MessageReceived?.Invoke(this, new EventArgs<OnlineResultMessage>(ToMessage(e.Information)));
    }

    private static OnlineResultMessage ToMessage(OVM6Information information)
    {
        var (message1, message2) = (information.Message1, information.Message2);
        // The time text truncates to hundredths: 1 min 5.678 s gives "01:05.67". From one hour up,
        // an hours field is added: 1 h 2 min 3.456 s gives "1:02:03.45".
        var time = message2.Time;
        // Any message type or kind of time not listed falls to the last case
        // (PreviousResultsBackup, TakeOverTime), and any time type other than manual counts as
        // automatic. Event, heat and rank come from the first part of the information; lane, lap
        // and time come from the second.
        return new OnlineResultMessage
        {
            MessageType = message1.MessageType switch
            {
                MessageType.Ready => OnlineMessageType.Ready,
                MessageType.Online => OnlineMessageType.Online,
                MessageType.OfficialEnd => OnlineMessageType.OfficialEnd,
                MessageType.PreviousResults => OnlineMessageType.PreviousResults,
                _ => OnlineMessageType.PreviousResultsBackup
            },
            KindOfTime = message1.KindOfTime switch
            {
                KindOfTime.Start => OnlineKindOfTime.Start,
                KindOfTime.SplitTime => OnlineKindOfTime.SplitTime,
                KindOfTime.Finish => OnlineKindOfTime.Finish,
                KindOfTime.ReactionTime => OnlineKindOfTime.ReactionTime,
                _ => OnlineKindOfTime.TakeOverTime
            },
            TimeType = message1.TimeType == TimeType.ManualTime ? OnlineTimeType.ManualTime : OnlineTimeType.AutomaticTime,
            EventNumber = message1.EventNumber,
            HeatNumber = message1.HeatNumber,
            Lane = message2.Lane,
            CurrentLap = message2.Lap,
            Rank = message1.Rank,
            Time = time.TotalHours >= 1
                ? $"{time.Hours}:{time.Minutes:D2}:{time.Seconds:D2}.{time.Milliseconds / 10:D2}"
                : $"{time.Minutes:D2}:{time.Seconds:D2}.{time.Milliseconds / 10:D2}",
            TimeSpan = time
        };
    }
}
