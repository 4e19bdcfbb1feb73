using System.Text;

namespace RalteVik.Omega;

/// <summary>
/// One 15-byte record of the SwimTime protocol.
/// </summary>
/// <remarks>
/// Printable ASCII, right-aligned numbers, blank is 0:
/// <code>
///  0      kind: E event ready, H heat started, S split time, F finish time
///  1-3    event number
///  4-5    heat number
///  6      lane (0-9)
///  7-8    lap
///  9-14   time mmssff (minutes, seconds, hundredths)
/// </code>
/// Example: "F00302402005831" is the finish of event 3, heat 2, lane 4 after lap 2 in 00:58.31.
/// </remarks>
public class SwimTimeMessage
{
    public SwimTimeMessage(List<byte> record)
    {
        string text = Encoding.ASCII.GetString(record.ToArray());

        int kind = "EHSF".IndexOf(text[0]);
        if (kind < 0)
        {
            throw new FormatException($"Unknown SwimTime record kind '{text[0]}'.");
        }

        MessageType = (SwimTimeMessageType)kind;
        EventNumber = OmegaMessageParser.ParseNumber(text.Substring(1, 3));
        HeatNumber = OmegaMessageParser.ParseNumber(text.Substring(4, 2));
        Lane = OmegaMessageParser.ParseNumber(text.Substring(6, 1));
        Lap = OmegaMessageParser.ParseNumber(text.Substring(7, 2));
        Time = new TimeSpan(
            0,
            0,
            OmegaMessageParser.ParseNumber(text.Substring(9, 2)),
            OmegaMessageParser.ParseNumber(text.Substring(11, 2)),
            OmegaMessageParser.ParseNumber(text.Substring(13, 2)) * 10);
    }

    public SwimTimeMessageType MessageType { get; }

    public int EventNumber { get; }

    public int HeatNumber { get; }

    public TimeSpan Time { get; }

    public int Lane { get; }

    public int Lap { get; }
}
