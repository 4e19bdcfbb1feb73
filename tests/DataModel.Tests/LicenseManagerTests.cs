/*
 * Each test starts its own vendor server, disposes it asynchronously at the end and gives the
 * licence manager an HTTP client created by that server, so no test depends on another test's
 * state.
 */
namespace DataModel.Tests;

/// <summary>Licence at start and licence registration against the vendor API stand-in, which always refuses.</summary>
public class LicenseManagerTests
{
    [Fact]
    public async Task InitAsync_WithoutRegistryAndWithRefusingServer_StaysUnlicensed()
    {
        await using var server = new WebVendorServer();
        var manager = new LicenseManager(server.CreateClient());

        await manager.InitAsync();

        // With no stored licence and a refusal from the server, the manager falls back to the
        // unregistered name, -1 days and an empty id.
        Assert.False(manager.IsLicensed);
        Assert.False(manager.Valid);
        Assert.Equal("Neregistrovaná", manager.LicenseName);
        Assert.Equal(-1, manager.DaysToExpiration);
        Assert.Equal(string.Empty, manager.LicenseId);
    }

    [Theory]
    [InlineData("", "jan.novak", "licenseId", "Pole ID licence musí být vyplněno.")]
    [InlineData("L-1", null, "userId", "Pole uživatelské jméno musí být vyplněno.")]
    public async Task RegisterLicenseAsync_EmptyField_ThrowsItsMessage(string licenseId, string? userId, string paramName, string message)
    {
        await using var server = new WebVendorServer();
        var manager = new LicenseManager(server.CreateClient());

        // The null userId passes through the null-forgiving operator so that it reaches the
        // manager's own check.
        var ex = await Assert.ThrowsAsync<ArgumentException>(() => manager.RegisterLicenseAsync(licenseId, userId!));

        Assert.Equal(paramName, ex.ParamName);
        Assert.StartsWith(message, ex.Message);
    }

    [Fact]
    public async Task RegisterLicenseAsync_ServerRefuses_ItsMessageReachesTheCaller()
    {
        await using var server = new WebVendorServer();
        var manager = new LicenseManager(server.CreateClient());

        // ThrowsAsync<Exception> matches the exact type, so the refusal must surface as a plain
        // Exception whose message names both the licence and the user.
        var ex = await Assert.ThrowsAsync<Exception>(() => manager.RegisterLicenseAsync("L-1", "jan.novak"));

        Assert.Equal("Licenci L-1 pro uživatele jan.novak nelze zaregistrovat.", ex.Message);
        Assert.False(manager.IsLicensed);
    }
}
