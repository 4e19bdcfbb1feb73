/*
 * Turns bytes arriving on a serial port into OVM6Information events. Each DataReceived call reads
 * the port, drops zero bytes, can append the bytes to a log file, and adds the rest to a shared
 * buffer under a lock. It then drains that buffer with the parser chosen by InputType. OSM6 input
 * is framed by start and end bytes and needs a Message1 followed by a Message2 before one event is
 * raised. SwimTime input is cut into fixed 15-byte records that each raise one event. Any
 * exception during processing is reported through ErrorOccured.
 */
using System.IO.Ports;
using System.Text;

namespace RalteVik.Omega;

public sealed class SerialPortListener : IDisposable
{
    private readonly SerialPort serialPort;

    /// <summary>
    /// Holds the OSM6 Message1 that is waiting for its Message2, and is set back to null once the
    /// pair has been raised as an event.
    /// </summary>
    private OVM6Message1? currentMessage1;

    public SerialPortListener(string portName) : this(portName, new SerialPortSettings()) { }

    /// <summary>
    /// Both events start with an empty handler, so they can be invoked without a null check.
    /// </summary>
    public event EventHandler<OVM6EventArgs> InformationReceived = (s, e) => { };

    public event EventHandler<ExceptionEventArgs> ErrorOccured = (s, e) => { };

    /// <summary>
    /// Holds received nonzero bytes that have not yet been consumed, and is only touched inside
    /// _lock.
    /// </summary>
    private readonly List<byte> bytes = new();

    private readonly object _lock = new object();

    /// <summary>
    /// Counts finish times per event and heat, so each finish gets a rank in arrival order.
    /// </summary>
    private readonly Dictionary<(int EventNumber, int HeatNumber), int> _finishRankCounters = new();

    public SerialPortListener(string portName, SerialPortSettings settings)
    {
        serialPort = new SerialPort(portName);
        serialPort.BaudRate = settings.BaudRate;
        serialPort.Parity = settings.Parity;
        serialPort.StopBits = settings.StopBits;
        serialPort.DataBits = settings.DataBits;
        serialPort.Handshake = settings.Handshake;
        serialPort.DtrEnable = settings.DtrEnable;
        serialPort.RtsEnable = settings.RtsEnable;
        this.InputType = settings.InputType;
        // Events only arrive after Start has opened the port.
        serialPort.DataReceived += DataReceivedHandler;
    }

    public bool IsOpen => serialPort.IsOpen;

    public bool LogReceivedData { get; set; }

    public InputType InputType { get; set; }

    public void Start()
    {
        if (!IsOpen)
        {
            serialPort.Open();
        }
    }

    /// <summary>
    /// Runs on the serial port's event thread, and a failure there is passed to ErrorOccured
    /// instead of being rethrown.
    /// </summary>
    private void DataReceivedHandler(object sender, SerialDataReceivedEventArgs e)
    {
        try
        {
            ProcessReceivedData((SerialPort)sender);
        }
        catch (Exception ex)
        {
            ErrorOccured(this, new ExceptionEventArgs(ex));
        }
    }

    private void ProcessReceivedData(SerialPort sp)
    {
        // Array slots that Read does not fill stay zero, and the filter below removes them
        // together with any zero bytes that were really received.
        byte[] data = new byte[sp.ReadBufferSize];
        sp.Read(data, 0, data.Length);

        var data2 = data.Where(b => b > 0).ToList();

        if (LogReceivedData)
        {
            using (var fs = new FileStream("ReceivedData.dat", FileMode.Append, FileAccess.Write))
            using (var tw = new StreamWriter(fs))
            {
                string x = string.Join(",", data2);

                // Each log line is the local time, a colon, and the byte values as comma-separated
                // decimals.
                tw.WriteLine("{0}:{1}", DateTime.Now, x);
            }
        }

        lock (_lock)
        {
            bytes.AddRange(data2);
        }

        if (this.InputType == InputType.OSM6)
        {
            ProcessMessagesOsm6();
        }
        else if (this.InputType == InputType.SwimTime)
        {
            ProcessMessagesSwimTime();
        }
    }

    private void ProcessMessagesOsm6()
    {
        while (true)
        {
            lock (_lock)
            {
                // A frame runs from the first byte 1 to the first byte 4. For example, start 0 and
                // end 19 give length 20, and only lengths 20 or 21 count as complete.
                int start = this.bytes.IndexOf(1);
                int end = this.bytes.IndexOf(4);
                int length = end - start + 1;

                if (length >= 20 && length <= 21)
                {
                    // a complete message is received
                    byte[] messageBytes = this.bytes.Skip(start).Take(length).ToArray();
                    // Everything up to and including the end byte is discarded, which also drops
                    // any stray bytes before the start byte.
                    this.bytes.RemoveRange(0, end + 1);

                    StringBuilder sb = new();

                    foreach (var b in messageBytes)
                    {
                        sb.Append((char)b);
                    }

                    OmegaMessageParser omp = new(sb.ToString());

                    OVM6MessageBase ovm6Message = omp.GetOVM6Message();

                    // The order must be Message1 then Message2. A second Message1 or an unpaired
                    // Message2 throws, and the frame's bytes have already been removed by then.
                    if (ovm6Message is OVM6Message1 ovm6_1)
                    {
                        if (this.currentMessage1 != null)
                        {
                            throw new InvalidOperationException("Previous information is not compleatly loaded.");
                        }

                        this.currentMessage1 = ovm6_1;
                    }
                    else if (ovm6Message is OVM6Message2 ovm6_2)
                    {
                        if (this.currentMessage1 == null)
                        {
                            throw new InvalidOperationException("Message1 is not loaded.");
                        }

                        OVM6Information information = new(this.currentMessage1, ovm6_2);

                        // The event is raised while the lock is held, so handlers finish before
                        // more buffered data is parsed.
                        this.InformationReceived.Invoke(this, new OVM6EventArgs(information));

                        this.currentMessage1 = null;
                    }

                    continue;
                }

                // When no frame of valid length is found, bytes up to an existing end byte are
                // dropped. With no end byte, the buffer is kept until more data arrives.
                if (end >= 0)
                {
                    // remove all bytes till last end-byte
                    this.bytes.RemoveRange(0, end + 1);
                }

                break;
            }
        }
    }

    private void ProcessMessagesSwimTime()
    {
        // Builds a Message1 and Message2 pair from one SwimTime record.
        OVM6Information GetOvm6Information(SwimTimeMessage message)
        {
            Convert(message.MessageType, out MessageType messageType, out KindOfTime kindOfTime);

            var rank = 0;

            if (kindOfTime == KindOfTime.Finish)
            {
                var key = (message.EventNumber, message.HeatNumber);
                // When the key is missing, rank stays 0 and the increment makes it 1. A heat's
                // third finish therefore gets rank 3.
                _finishRankCounters.TryGetValue(key, out rank);

                rank++;
                _finishRankCounters[key] = rank;
            }

            OVM6Message1 ovm6Message1 = new(
                messageType,
                kindOfTime,
                timeType: TimeType.ManualTime,
                0,
                message.EventNumber,
                message.HeatNumber,
                rank
            );

            OVM6Message2 ovm6Message2 = new(
                Time: message.Time,
                Lane: message.Lane,
                Lap: message.Lap
            );

            // Marks ten lanes, numbered 0 through 9, as used.
            for (int i = 0; i <= 9; i++)
            {
                ovm6Message1.UsedLanes.Add(new PoolLane(i, true));
            }

            return new OVM6Information(ovm6Message1, ovm6Message2);
        }

        while (true)
        {
            lock (_lock)
            {
                // Records are exactly 15 bytes, and a shorter remainder waits for the next read.
                if (this.bytes.Count < 15)
                {
                    break;
                }

                var record = this.bytes.Take(15).ToList();
                // Removed before decoding, so a record that fails to decode does not block the ones
                // after it.
                this.bytes.RemoveRange(0, 15);
                var swimTimeMessage = new SwimTimeMessage(record);

                // A HeatStarted record clears that heat's counter, so the next finish is ranked 1
                // again.
                if (swimTimeMessage.MessageType == SwimTimeMessageType.HeatStarted)
                {
                    _finishRankCounters.Remove((swimTimeMessage.EventNumber, swimTimeMessage.HeatNumber));
                }

                var args = new OVM6EventArgs(GetOvm6Information(swimTimeMessage));

                this.InformationReceived.Invoke(this, args);
            }
        }
    }

    public void Dispose()
    {
        // Only closes the port; the DataReceived subscription stays in place.
        if (this.IsOpen)
        {
            this.serialPort.Close();
        }
    }

    /// <summary>
    /// Maps a SwimTime type to a message type and kind of time. Any unlisted value throws
    /// ArgumentOutOfRangeException, which reaches ErrorOccured when it happens during processing.
    /// </summary>
    internal static void Convert(SwimTimeMessageType type, out MessageType messageType, out KindOfTime kindOfTime)
    {
        switch (type)
        {
            case SwimTimeMessageType.EventReady:
                messageType = MessageType.Ready;
                kindOfTime = KindOfTime.Start;
                break;
            case SwimTimeMessageType.HeatStarted:
                messageType = MessageType.Online;
                kindOfTime = KindOfTime.Start;
                break;
            case SwimTimeMessageType.SplitTime:
                messageType = MessageType.Online;
                kindOfTime = KindOfTime.SplitTime;
                break;
            case SwimTimeMessageType.FinishTime:
                messageType = MessageType.Online;
                kindOfTime = KindOfTime.Finish;
                break;
            default:
                throw new ArgumentOutOfRangeException(nameof(type), $"Invalid value {type} of SwimTime type.");
        }
    }
}
