/*
 * Tests DownloadFile against a local ReportServerApp that serves a zip built from the sample
 * package. Each test waits for the callback's outcome and then checks what was saved in the
 * current work folder.
 */
using System.IO.Compression;
using ReportServer;

namespace PDFGenerator.Tests;

public class DownloadFileTests : WorkFolderTest
{
    private sealed class Callback : IDownloadFileCallback
    {
        /// <summary>
        /// RunContinuationsAsynchronously keeps the awaiting test from resuming inline on the
        /// thread that reports the outcome. With TrySetResult, only the first outcome counts.
        /// </summary>
        public readonly TaskCompletionSource<string> Result = new(TaskCreationOptions.RunContinuationsAsynchronously);
        public void DownloadFinish() => Result.TrySetResult("finish");
        public void DownloadFail(string errormsg) => Result.TrySetResult("fail: " + errormsg);
        public void Downloading(int progress) { }
    }

    private async Task<string> Download(string reportNum, string packages)
    {
        // Port 0 asks the OS for a free port. The actual address is read back from server.Urls
        // after StartAsync.
        await using var server = ReportServerApp.Create(packages, "http://127.0.0.1:0");
        await server.StartAsync();
        var callback = new Callback();
        var args = new PDFGeneratorArgs { URL = server.Urls.First() + "/", ReportNum = reportNum };

        new DownloadFile().StartDownload(args, callback);

        // WaitAsync caps the wait at 30 seconds, so a callback that never fires fails the test
        // with a timeout instead of hanging it.
        return await callback.Result.Task.WaitAsync(TimeSpan.FromSeconds(30));
    }

    private string ServedPackages()
    {
        string packages = Directory.CreateDirectory(Path.Combine(Work, "packages")).FullName;
        // The archive is named cert_1.zip, so report number "1" is known to the server and "2" is
        // not.
        ZipFile.CreateFromDirectory(Sample, Path.Combine(packages, "cert_1.zip"));
        return packages;
    }

    [Fact]
    public async Task StartDownload_KnownNumber_SavesPackageInCurrentFolderAndFinishes()
    {
        string packages = ServedPackages();

        Assert.Equal("finish", await Download("1", packages));
        Assert.Equal(File.ReadAllBytes(Path.Combine(packages, "cert_1.zip")), File.ReadAllBytes(Path.Combine(Work, "cert_1.zip")));
    }

    [Fact]
    public async Task StartDownload_UnknownNumber_FailsAsIncorrectAndSavesNothing()
    {
        string packages = ServedPackages();

        Assert.Equal("fail: Report number incorrect.", await Download("2", packages));
        Assert.False(File.Exists(Path.Combine(Work, "cert_2.zip")));
    }
}
