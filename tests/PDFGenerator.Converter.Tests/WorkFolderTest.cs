[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace PDFGenerator.Tests;

/// <summary>
/// The program works in the current directory: each test runs in a fresh temp folder made current
/// (so the tests of this assembly run one after another).
/// </summary>
public abstract class WorkFolderTest : IDisposable
{
    private readonly string previous = Directory.GetCurrentDirectory();
    protected readonly string Work = Directory.CreateTempSubdirectory("pdfgen-").FullName;

    /// <summary>The sample package's content (data/certificate.html, data/records.json).</summary>
    protected static readonly string Sample = Path.Combine(AppContext.BaseDirectory, "Data", "cert_1");

    protected WorkFolderTest()
    {
        Directory.SetCurrentDirectory(Work);
    }

    public void Dispose()
    {
        Directory.SetCurrentDirectory(previous);
        Directory.Delete(Work, true);
    }
}
