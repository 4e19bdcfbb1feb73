using System.Collections.Concurrent;
using System.Diagnostics;

namespace RalteVik.Omega.Tests;

/// <summary>
/// A serial line to the timing device's stand-in: a pseudo-terminal pair made by socat in a temp
/// folder, the stand-in (stubs/TimingDevice) writing to one end, and a started
/// <see cref="SerialPortListener"/> on the other, whose events are collected.
/// </summary>
internal sealed class TimingDeviceLine : IDisposable
{
    private readonly string folder = Directory.CreateTempSubdirectory("omega").FullName;
    private readonly Process socat;
    private readonly Process device;

    public TimingDeviceLine(InputType inputType)
    {
        string port = Path.Combine(folder, "port");
        string devicePath = Path.Combine(folder, "device");

        socat = Process.Start(new ProcessStartInfo("socat", [$"pty,raw,echo=0,link={port}", $"pty,raw,echo=0,link={devicePath}"]))!;
        for (int i = 0; i < 100 && !(File.Exists(port) && File.Exists(devicePath)); i++)
        {
            Thread.Sleep(50);
        }

        Listener = new SerialPortListener(port, new SerialPortSettings { InputType = inputType });
        Listener.InformationReceived += (s, e) => Information.Add(e.Information);
        Listener.ErrorOccured += (s, e) => Errors.Add(e.Exception);
        Listener.Start();

        var start = new ProcessStartInfo("dotnet", [Path.Combine(AppContext.BaseDirectory, "TimingDevice.dll"), devicePath])
        {
            RedirectStandardInput = true
        };
        device = Process.Start(start)!;
    }

    public SerialPortListener Listener { get; }

    public BlockingCollection<OVM6Information> Information { get; } = new();

    public BlockingCollection<Exception> Errors { get; } = new();

    /// <summary>
    /// Sends one line through the stand-in: its characters as bytes, "^A" the start byte, "^D" the
    /// end byte.
    /// </summary>
    public void Send(string line)
    {
        device.StandardInput.WriteLine(line);
        device.StandardInput.Flush();
    }

    public OVM6Information Next()
    {
        Assert.True(Information.TryTake(out var information, TimeSpan.FromSeconds(5)), "no information received");
        return information;
    }

    public Exception NextError()
    {
        Assert.True(Errors.TryTake(out var error, TimeSpan.FromSeconds(5)), "no error reported");
        return error;
    }

    public void Dispose()
    {
        device.StandardInput.Close();
        device.WaitForExit(5000);
        Listener.Dispose();
        socat.Kill();
        socat.WaitForExit(5000);
        Directory.Delete(folder, true);
    }
}
