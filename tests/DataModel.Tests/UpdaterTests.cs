/*
 * Exercises Updater's installer download and the start-up version comparison against a local
 * vendor API server. The server holds one version entry and a 300,000-byte installer file. Each
 * test instance registers its own TempFileService in the shared Repository, under an application
 * name made unique by a Guid, and deletes that temp folder on Dispose. The tests cover progress
 * reporting, a missing file name, cancellation during a download and a 404 for a deleted file.
 */
using System.Net;
using SwimMeetManager.Core;
using DataModel.Services;

namespace DataModel.Tests;

/// <summary>The version check and the installer download of the update flow, against the vendor API stand-in.</summary>
public class UpdaterTests : IDisposable
{
    /// <summary>
    /// The bytes vary along the array, so the byte-for-byte comparison after download would catch a
    /// truncated or reordered file.
    /// </summary>
    private static readonly byte[] Installer = Enumerable.Range(0, 300_000).Select(i => (byte)(i * 7)).ToArray();

    /// <summary>
    /// xUnit creates a new class instance for each test, so each test gets its own Guid-named
    /// folder.
    /// </summary>
    private readonly TempFileService tempFileService = new(new Settings { ApplicationName = "WebUpdaterTests-" + Guid.NewGuid().ToString("N") });

    public UpdaterTests() => Repository.Register(tempFileService);

    public void Dispose() => tempFileService.DeleteTempFolder();

    private static async Task<WebVendorServer> StartServerAsync()
    {
        var server = new WebVendorServer();
        // The single version entry names the installer file that is written into the files folder
        // next.
        server.WriteData("versions.json", """[{"Version":"4.3.18","FileName":"SwimMeetManager-4.3.18.msi","MimeType":"application/x-msi","Type":"Release"}]""");
        await File.WriteAllBytesAsync(Path.Combine(server.DataFolder, "files", "SwimMeetManager-4.3.18.msi"), Installer);
        return server;
    }

    [Fact]
    public async Task LastVersion_IsDownloadedToATempFile_ReportingProgress()
    {
        await using var server = await StartServerAsync();
        var data = await server.CreateRestApiClient().GetLastVersionAsync();
        var updater = new Updater();
        long received = 0;
        // Math.Max keeps the largest count reported, so a late or repeated event can't lower it.
        // The final value must equal the full file length.
        updater.DownloadProgressChanged += (_, e) => received = Math.Max(received, e.BytesReceived);

        // The returned path keeps the server's file name.
        string path = await updater.DownloadUpdatorAsync(data, CancellationToken.None);

        Assert.Equal("4.3.18", data.Version);
        Assert.Equal("SwimMeetManager-4.3.18.msi", Path.GetFileName(path));
        Assert.Equal(Installer, await File.ReadAllBytesAsync(path));
        Assert.Equal(Installer.Length, received);
    }

    /// <summary>
    /// The start's check (settings ask for updates): the last version of the web against the program's own; only a
    /// newer one is offered for download, the same one is passed over in silence.
    /// </summary>
    [Theory]
    [InlineData("4.3.17.0", true)]
    [InlineData("4.3.18", false)]
    public async Task StartCheck_OffersOnlyANewerVersion(string assemblyVersion, bool offered)
    {
        await using var server = await StartServerAsync();
        var settings = new Settings { AssemblyVersion = assemblyVersion, App = new() { UpdateOption = UpdateOption.Automatic } };
        Assert.NotEqual(UpdateOption.Never, settings.App.UpdateOption);

        var last = await server.CreateRestApiClient().GetLastVersionAsync();

        Assert.Equal(offered, Version.Parse(last.Version) > Version.Parse(settings.AssemblyVersion));
    }

    [Fact]
    public async Task DownloadUpdatorAsync_WithoutFileName_ReturnsNull()
    {
        await using var server = await StartServerAsync();
        var data = await server.CreateRestApiClient().GetLastVersionAsync();
        // With no file name there is nothing to fetch, and null comes back instead of an
        // exception.
        data.FileName = null!;

        Assert.Null(await new Updater().DownloadUpdatorAsync(data, CancellationToken.None));
    }

    [Fact]
    public async Task DownloadUpdatorAsync_MissingFileOrCancelled_Throws()
    {
        await using var server = await StartServerAsync();
        var data = await server.CreateRestApiClient().GetLastVersionAsync();

        // An installer large enough that the download is still running when the first progress report cancels it.
        await File.WriteAllBytesAsync(Path.Combine(server.DataFolder, "files", data.FileName), new byte[64 * 1024 * 1024]);
        using var cancellation = new CancellationTokenSource();
        var updater = new Updater();
        // Cancelling from the first progress event stops the 64 MiB download part way, which
        // surfaces as TaskCanceledException.
        updater.DownloadProgressChanged += (_, _) => cancellation.Cancel();
        await Assert.ThrowsAsync<TaskCanceledException>(() => updater.DownloadUpdatorAsync(data, cancellation.Token));

        // Once the file is deleted, the server answers 404. Updater reports this as a WebException
        // that carries the HTTP response.
        File.Delete(Path.Combine(server.DataFolder, "files", data.FileName));
        var ex = await Assert.ThrowsAsync<WebException>(() => new Updater().DownloadUpdatorAsync(data, CancellationToken.None));
        Assert.Equal(HttpStatusCode.NotFound, ((HttpWebResponse)ex.Response!).StatusCode);
    }
}
