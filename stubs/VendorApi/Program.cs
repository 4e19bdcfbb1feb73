// Stand-in for the vendor's web API that 001_DataModel calls through RalteVikClient (Kiota) and
// IRestApiClient (src/RalteVik); the real server can't be had. It listens on 127.0.0.1 and answers
// only the routes the client calls:
//   POST /api/License/RegisterLicense?licenseId=&userGuid=  always refuses: {"error":true,"errorMessage":...}
//   GET  /api/License/IsLicenseUserValid?licenseId=&userGuid=  always {"isValid":false,...}
//   GET  /api/News                 published items of news.json, newest first
//   GET  /api/ReleaseNote          release-notes.json, newest version first
//   GET  /api/Version/LastVersion  the highest version of versions.json, with UpdateFileUrl pointing
//                                  at this server's /api/Version/File/{FileName}
//   GET  /api/Version/File/{name}  a file of the files/ subfolder
//   POST /api/Log/{Info|Warning|Error}  appends the entry, with its level, as a line to logs.jsonl
// Everything lives in the data folder it is started with; a missing JSON file counts as empty.
//
// Start: dotnet run --project stubs/VendorApi -- <data folder> [url, default http://127.0.0.1:5090]
using System.Text.Json.Nodes;

namespace VendorApi;

public static class VendorApiApp
{
    public const string LogFile = "logs.jsonl";

    /// <summary>Builds the server on the given data folder, listening on the given URL (port 0 picks a free one).</summary>
    public static WebApplication Create(string dataFolder, string url)
    {
        var builder = WebApplication.CreateBuilder();
        builder.WebHost.UseUrls(url);
        builder.Logging.ClearProviders();
        var app = builder.Build();
        string folder = Path.GetFullPath(dataFolder);
        var logLock = new object();

        app.MapPost("/api/License/RegisterLicense", (string? licenseId, string? userGuid) =>
            Results.Json(new { error = true, errorMessage = $"Licenci {licenseId} pro uživatele {userGuid} nelze zaregistrovat." }));

        app.MapGet("/api/License/IsLicenseUserValid", (string? licenseId, string? userGuid) =>
            Results.Json(new { isValid = false, errorMessage = $"Licence {licenseId} není platná." }));

        app.MapGet("/api/News", () => Results.Json(ReadArray(folder, "news.json")
            .Where(n => n?["published"]?.GetValue<bool>() == true)
            .OrderByDescending(n => n?["creationTime"]?.GetValue<DateTime>())));

        app.MapGet("/api/ReleaseNote", () => Results.Json(ReadArray(folder, "release-notes.json")
            .OrderByDescending(n => ParseVersion(n?["Version"]))
            .ThenByDescending(n => n?["Hotfix"]?.GetValue<int?>() ?? -1)));

        app.MapGet("/api/Version/LastVersion", (HttpRequest request) =>
        {
            var last = ReadArray(folder, "versions.json").OrderByDescending(v => ParseVersion(v?["Version"])).FirstOrDefault();
            if (last is null)
                return Results.NotFound();
            var data = last.DeepClone().AsObject();
            data["UpdateFileUrl"] = $"{request.Scheme}://{request.Host}/api/Version/File/{Uri.EscapeDataString((string?)last["FileName"] ?? "")}";
            return Results.Json(data);
        });

        app.MapGet("/api/Version/File/{name}", (string name) =>
        {
            string path = Path.Combine(folder, "files", Path.GetFileName(name));
            return File.Exists(path) ? Results.File(path, "application/octet-stream", Path.GetFileName(path)) : Results.NotFound();
        });

        app.MapPost("/api/Log/{level}", async (string level, HttpRequest request) =>
        {
            if (level is not ("Info" or "Warning" or "Error"))
                return Results.NotFound();
            var entry = await JsonNode.ParseAsync(request.Body) as JsonObject;
            if (entry is null)
                return Results.BadRequest();
            entry["level"] = level;
            lock (logLock)
                File.AppendAllText(Path.Combine(folder, LogFile), entry.ToJsonString() + "\n");
            return Results.Ok();
        });
        return app;
    }

    private static IEnumerable<JsonNode?> ReadArray(string folder, string fileName)
    {
        string path = Path.Combine(folder, fileName);
        return File.Exists(path) ? JsonNode.Parse(File.ReadAllText(path))?.AsArray() ?? [] : [];
    }

    private static Version ParseVersion(JsonNode? node) =>
        Version.TryParse((string?)node, out var version) ? version : new Version();

    public static void Main(string[] args)
    {
        if (args.Length < 1)
        {
            Console.Error.WriteLine("usage: VendorApi <data folder> [url, default http://127.0.0.1:5090]");
            Environment.Exit(2);
        }
        var app = Create(args[0], args.Length > 1 ? args[1] : "http://127.0.0.1:5090");
        app.Start();
        Console.WriteLine("Vendor API stand-in on " + Path.GetFullPath(args[0]) + " at " + string.Join(", ", app.Urls));
        app.WaitForShutdown();
    }
}
