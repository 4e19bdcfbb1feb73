// Stand-in for the pool's timing device (OSM6 frames or SwimTime records on a serial line) that
// RalteVik.Omega.SerialPortListener listens to. It writes the lines it reads from standard input
// to a serial device, such as one end of a pseudo-terminal pair made by socat, whose other end the
// listener opens:
//
//   socat pty,raw,echo=0,link=/tmp/omega pty,raw,echo=0,link=/tmp/device &
//   dotnet run --project stubs/TimingDevice -- /tmp/device < frames.txt
//
// "^A" in a line stands for the start byte 1 and "^D" for the end byte 4; every other character is
// sent as its ASCII byte, nothing is added (no line end), and each line is sent as soon as it is
// read: a line may hold part of a frame, one frame or several.
using System.Text;

if (args.Length != 1)
{
    Console.Error.WriteLine("Usage: TimingDevice <serial device path>  (lines to send on standard input)");
    return 2;
}

using var device = new FileStream(args[0], FileMode.Open, FileAccess.Write);

string? line;
while ((line = Console.In.ReadLine()) != null)
{
    byte[] bytes = Encoding.ASCII.GetBytes(line.Replace("^A", "\u0001").Replace("^D", "\u0004"));
    device.Write(bytes);
    device.Flush();
}

return 0;
