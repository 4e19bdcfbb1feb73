// Stand-in for the national results system that the results export (001_DataModel ISExporter)
// uploads to through ExportResultsClient; the real system can't be had. It listens on 127.0.0.1
// and answers only the routes the client calls, with the competition token in the "Token" header:
//   GET  /api/competitions/{id}/results/last-update  {"lastUpdate": time of the last upload, or null}
//   POST /api/competitions/{id}/results              keeps the body as it came (bytes and charset)
// The data folder it is started with holds competitions.json ({"<competition id>": "<token>", ...});
// an unknown competition is answered 404 and a wrong token 401, each with {"message": ...}.
// A received upload is kept as <id>/results.txt with its charset in <id>/charset.txt; the
// file's write time is the last update time.
//
// Start: dotnet run --project stubs/ResultsSystem -- <data folder> [url, default http://127.0.0.1:5070]
using System.Text.Json;

namespace ResultsSystem;

public static class ResultsSystemApp
{
    public const string CompetitionsFile = "competitions.json";
    public const string ResultsFile = "results.txt";
    public const string CharsetFile = "charset.txt";

    /// <summary>Builds the server on the given data folder, listening on the given URL (port 0 picks a free one).</summary>
    public static WebApplication Create(string dataFolder, string url)
    {
        var builder = WebApplication.CreateBuilder();
        builder.WebHost.UseUrls(url);
        builder.Logging.ClearProviders();
        var app = builder.Build();
        string folder = Path.GetFullPath(dataFolder);
        var uploadLock = new object();

        app.MapGet("/api/competitions/{id}/results/last-update", (string id, HttpRequest request) =>
        {
            var refusal = Check(folder, id, request);
            if (refusal is not null)
                return refusal;
            string path = Path.Combine(folder, SafeName(id), ResultsFile);
            DateTime? lastUpdate = File.Exists(path) ? File.GetLastWriteTimeUtc(path) : null;
            return Results.Json(new { lastUpdate });
        });

        app.MapPost("/api/competitions/{id}/results", async (string id, HttpRequest request) =>
        {
            var refusal = Check(folder, id, request);
            if (refusal is not null)
                return refusal;
            using var body = new MemoryStream();
            await request.Body.CopyToAsync(body);
            if (body.Length == 0)
                return Results.Json(new { message = "Soubor s výsledky je prázdný." }, statusCode: 400);
            string competitionFolder = Path.Combine(folder, SafeName(id));
            lock (uploadLock)
            {
                Directory.CreateDirectory(competitionFolder);
                File.WriteAllText(Path.Combine(competitionFolder, CharsetFile), GetCharset(request.ContentType));
                File.WriteAllBytes(Path.Combine(competitionFolder, ResultsFile), body.ToArray());
            }
            return Results.Ok();
        });
        return app;
    }

    private static IResult? Check(string folder, string id, HttpRequest request)
    {
        string path = Path.Combine(folder, CompetitionsFile);
        var tokens = File.Exists(path)
            ? JsonSerializer.Deserialize<Dictionary<string, string>>(File.ReadAllText(path)) ?? []
            : [];
        if (!tokens.TryGetValue(id, out var token))
            return Results.Json(new { message = $"Závod s ID {id} neexistuje." }, statusCode: 404);
        if (!string.Equals(request.Headers["Token"].ToString(), token, StringComparison.Ordinal))
            return Results.Json(new { message = $"Token závodu {id} není platný." }, statusCode: 401);
        return null;
    }

    private static string GetCharset(string? contentType)
    {
        var charset = contentType?.Split(';').Select(p => p.Trim()).FirstOrDefault(p => p.StartsWith("charset=", StringComparison.OrdinalIgnoreCase));
        return charset?["charset=".Length..] ?? string.Empty;
    }

    private static string SafeName(string id) => string.Concat(id.Select(c => Path.GetInvalidFileNameChars().Contains(c) || c == '.' ? '_' : c));

    public static void Main(string[] args)
    {
        if (args.Length < 1)
        {
            Console.Error.WriteLine("usage: ResultsSystem <data folder> [url, default http://127.0.0.1:5070]");
            Environment.Exit(2);
        }
        var app = Create(args[0], args.Length > 1 ? args[1] : "http://127.0.0.1:5070");
        app.Start();
        Console.WriteLine("Keeping results in " + Path.GetFullPath(args[0]) + " at " + string.Join(", ", app.Urls) + "/api/competitions/");
        app.WaitForShutdown();
    }
}
