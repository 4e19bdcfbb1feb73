using System.Globalization;

namespace RalteVik.Omega;

/// <summary>
/// Decodes one OSM6 frame, as cut by <see cref="SerialPortListener"/>, into an
/// <see cref="OVM6Message1"/> or <see cref="OVM6Message2"/>.
/// </summary>
/// <remarks>
/// A frame is printable ASCII between the start byte 1 and the end byte 4; the character after the
/// start byte tells which message it is. Numbers are right-aligned; a blank number is 0.
/// <code>
/// Message1, 20 bytes                       Message2, 21 bytes
///  0      start byte 1                      0      start byte 1
///  1      '1'                               1      '2'
///  2      message type R O E P B            2-3    lane
///  3      kind of time S I F R T            4-5    lap
///  4      time type A M                     6-19   time "h:mm:ss.ff", "m:ss.ff" or "s.ff",
///  5-8    distance in metres                       right-aligned; blank when there is none
///  9-11   event number                      20     end byte 4
///  12-13  heat number
///  14-15  rank
///  16-18  used lanes, 3 hex digits: bit n set = lane n (0-9) used
///  19     end byte 4
/// </code>
/// The letters are those of <see cref="MessageType"/>, <see cref="KindOfTime"/> and
/// <see cref="TimeType"/> in their order. Example: "\u0001" + "1OFA0100003020103FF" + "\u0004" is
/// the finish, ranked 1, of event 3, heat 2 over 100 m with lanes 0-9 in use, and
/// "\u0001" + "20402" + "         58.31" + "\u0004" its time 58.31 in lane 4 after lap 2.
/// </remarks>
public class OmegaMessageParser
{
    private const char StartByte = (char)1;
    private const char EndByte = (char)4;

    private static readonly string[] TimeFormats = [@"h\:mm\:ss\.ff", @"m\:ss\.ff", @"s\.ff"];

    private readonly string frame;

    public OmegaMessageParser(string frame)
    {
        this.frame = frame;
    }

    public OVM6MessageBase GetOVM6Message()
    {
        if (frame.Length < 2 || frame[0] != StartByte || frame[^1] != EndByte)
        {
            throw new FormatException("OSM6 frame must run from start byte 1 to end byte 4.");
        }

        switch (frame[1])
        {
            case '1' when frame.Length == 20:
                var message1 = new OVM6Message1(
                    (MessageType)Code("ROEPB", frame[2]),
                    (KindOfTime)Code("SIFRT", frame[3]),
                    (TimeType)Code("AM", frame[4]),
                    ParseNumber(frame.Substring(5, 4)),
                    ParseNumber(frame.Substring(9, 3)),
                    ParseNumber(frame.Substring(12, 2)),
                    ParseNumber(frame.Substring(14, 2)));

                int lanes = int.Parse(frame.Substring(16, 3), NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture);
                for (int lane = 0; lane <= 9; lane++)
                {
                    message1.UsedLanes.Add(new PoolLane(lane, (lanes & (1 << lane)) != 0));
                }

                return message1;

            case '2' when frame.Length == 21:
                string time = frame.Substring(6, 14).Trim();
                return new OVM6Message2(
                    Time: time.Length == 0 ? TimeSpan.Zero : TimeSpan.ParseExact(time, TimeFormats, CultureInfo.InvariantCulture),
                    Lane: ParseNumber(frame.Substring(2, 2)),
                    Lap: ParseNumber(frame.Substring(4, 2)));

            default:
                throw new FormatException($"Unknown OSM6 frame '{frame[1]}' of {frame.Length} bytes.");
        }
    }

    /// <summary>
    /// Position of a code letter in the letters of an enumeration's values.
    /// </summary>
    private static int Code(string codes, char code)
    {
        int index = codes.IndexOf(code);
        if (index < 0)
        {
            throw new FormatException($"Unknown OSM6 code '{code}', expected one of {codes}.");
        }

        return index;
    }

    /// <summary>
    /// A right-aligned decimal number; blank is 0.
    /// </summary>
    internal static int ParseNumber(string text)
    {
        text = text.Trim();
        return text.Length == 0 ? 0 : int.Parse(text, NumberStyles.None, CultureInfo.InvariantCulture);
    }
}
