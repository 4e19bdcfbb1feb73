/*
 * Tests the static Repository registry: resolving a registered instance, the error for an
 * unregistered type, and Lazy deferring its lookup until Value is read.
 */
namespace SwimMeetManager.Core.Tests;

public class RepositoryTests
{
    /// <summary>
    /// Each test uses its own private type because registrations live in static state shared by all
    /// tests.
    /// </summary>
    private class Settings { }

    private class NeverRegistered { }

    private class Context { }

    [Fact]
    public void Resolve_ReturnsTheRegisteredInstance()
    {
        var settings = new Settings();
        Repository.Register(settings);

        Assert.Same(settings, Repository.Resolve<Settings>());
    }

    [Fact]
    public void Resolve_UnregisteredType_ThrowsNamingTheType()
    {
        var ex = Assert.Throws<InvalidOperationException>(() => Repository.Resolve<NeverRegistered>());

        Assert.Contains(typeof(NeverRegistered).FullName!, ex.Message);
    }

    [Fact]
    public void Lazy_ResolvesOnFirstValue_SoItMayBeCreatedBeforeTheRegistration()
    {
        var lazy = new Data.Lazy<Context>();
        // The failed first read is not cached, so Value resolves again on the next read.
        Assert.Throws<InvalidOperationException>(() => lazy.Value);

        var context = new Context();
        Repository.Register(context);

        Assert.Same(context, lazy.Value);
    }
}
