using DataModel.RalteVik.Models;
using DataModel.Services;
using RalteVik.RestApi;

namespace DataModel.Tests;

/// <summary>Remote logging: the logger sends only for a licensed copy in a release build.</summary>
public class ServiceLoggerTests
{
    [Fact]
    public async Task UnlicensedCopy_SendsNothing()
    {
        await using var server = new WebVendorServer();
        var client = server.CreateRestApiClient();
        var licenseManager = new LicenseManager(server.CreateClient());
        await licenseManager.InitAsync();
        var logger = new ServiceLogger(new Settings(), new SystemVersionInfo(), licenseManager, client);
        string logs = Path.Combine(server.DataFolder, VendorApi.VendorApiApp.LogFile);

        await logger.LogInfoAsync("info");
        await logger.LogWarningAsync("warning");
        await logger.LogErrorAsync(new InvalidOperationException("error"));

        Assert.False(File.Exists(logs));

        // The same client does reach the server when called directly.
        await client.LogErrorAsync(new LogEntry { Message = "direct", UserName = licenseManager.LicenseName });
        Assert.Contains("\"message\":\"direct\"", await File.ReadAllTextAsync(logs));
    }
}
