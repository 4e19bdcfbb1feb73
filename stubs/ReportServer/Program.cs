// Stand-in for the report server that the PDFGenerator program (002_PdfGenerator/src/PDFGenerator)
// downloads certificate packages from; the real server can't be had. It serves
// GET /reports/certs/cert_{n}.zip from a folder of packages on 127.0.0.1, honouring Range requests
// such as the program's "Range: bytes=0-" check. A package that is not in the folder is answered
// with an HTML page of content type "text/html; charset=utf-8", which the program takes as a wrong
// report number.
//
// Start: dotnet run --project stubs/ReportServer -- <package folder> [url, default http://127.0.0.1:5080]
namespace ReportServer;

public static class ReportServerApp
{
    public const string NotFoundPage = "<!DOCTYPE html><html><body><h1>Report not found</h1></body></html>";

    /// <summary>Builds the server for the given package folder, listening on the given URL (port 0 picks a free one).</summary>
    public static WebApplication Create(string packageFolder, string url)
    {
        var builder = WebApplication.CreateBuilder();
        builder.WebHost.UseUrls(url);
        builder.Logging.ClearProviders();
        var app = builder.Build();
        string folder = Path.GetFullPath(packageFolder);

        app.MapGet("/reports/certs/cert_{n}.zip", (string n) =>
        {
            string path = Path.Combine(folder, "cert_" + n + ".zip");
            if (!File.Exists(path))
                return Results.Content(NotFoundPage, "text/html; charset=utf-8");
            return Results.File(path, "application/zip", Path.GetFileName(path), enableRangeProcessing: true);
        });
        return app;
    }

    public static void Main(string[] args)
    {
        if (args.Length < 1)
        {
            Console.Error.WriteLine("usage: ReportServer <package folder> [url, default http://127.0.0.1:5080]");
            Environment.Exit(2);
        }
        var app = Create(args[0], args.Length > 1 ? args[1] : "http://127.0.0.1:5080");
        app.Start();
        Console.WriteLine("Serving " + Path.GetFullPath(args[0]) + " at " + string.Join(", ", app.Urls) + "/reports/certs/");
        app.WaitForShutdown();
    }
}
