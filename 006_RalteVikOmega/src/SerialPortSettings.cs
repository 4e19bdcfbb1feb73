using System.IO.Ports;

namespace RalteVik.Omega;

/// <summary>
/// Line settings of the timing device's serial output, applied by <see cref="SerialPortListener"/>
/// when it creates its port.
/// </summary>
public class SerialPortSettings
{
    /// <summary>
    /// The device's usual output: 9600 baud, 8 data bits, no parity, one stop bit, no handshake,
    /// OSM6 frames.
    /// </summary>
    public SerialPortSettings()
    {
        BaudRate = 9600;
        Parity = Parity.None;
        StopBits = StopBits.One;
        DataBits = 8;
        Handshake = Handshake.None;
        DtrEnable = false;
        RtsEnable = false;
        InputType = InputType.OSM6;
    }

    public int BaudRate { get; set; }

    public Parity Parity { get; set; }

    public StopBits StopBits { get; set; }

    public int DataBits { get; set; }

    public Handshake Handshake { get; set; }

    public bool DtrEnable { get; set; }

    public bool RtsEnable { get; set; }

    public InputType InputType { get; set; }
}
