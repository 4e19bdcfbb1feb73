/*
 * Hosts the vendor API app in-process over its own temp data folder, which has a files subfolder,
 * and gives out both kinds of client aimed at the app's address. The constructor starts the app
 * before reading its URL. DisposeAsync stops the app before deleting the folder, so the folder is
 * not removed while the app is still running.
 */
using DataModel.RalteVik;
using Microsoft.AspNetCore.Builder;
using Microsoft.Extensions.Hosting;
using Microsoft.Kiota.Abstractions.Authentication;
using Microsoft.Kiota.Http.HttpClientLibrary;
using RalteVik.RestApi;
using VendorApi;

namespace DataModel.Tests;

/// <summary>
/// Starts the vendor API stand-in on 127.0.0.1 (free port) over a temp data folder, and hands out
/// the program's clients pointed at it.
/// </summary>
public sealed class WebVendorServer : IAsyncDisposable
{
    private readonly WebApplication app;

    public WebVendorServer()
    {
        DataFolder = Directory.CreateTempSubdirectory("vendorapi-").FullName;
        Directory.CreateDirectory(Path.Combine(DataFolder, "files"));
        // Port 0 lets the operating system choose a free port. The real address is only known once
        // the app has started.
        app = VendorApiApp.Create(DataFolder, "http://127.0.0.1:0");
        app.Start();
        BaseUrl = app.Urls.First();
    }

    public string DataFolder { get; }

    public string BaseUrl { get; }

    public void WriteData(string relativePath, string content) => File.WriteAllText(Path.Combine(DataFolder, relativePath), content);

    public RalteVikClient CreateClient() =>
        new(new HttpClientRequestAdapter(new AnonymousAuthenticationProvider()) { BaseUrl = BaseUrl });

    /// <summary>
    /// The trailing slash makes relative request paths resolve under the base address instead of
    /// replacing its last segment.
    /// </summary>
    public RestApiClient CreateRestApiClient() => new(new Uri(BaseUrl + "/"));

    public async ValueTask DisposeAsync()
    {
        await app.DisposeAsync();
        Directory.Delete(DataFolder, true);
    }
}
