using System.Net.Http.Headers;
using System.Net.Http.Json;
using System.Text;
using SwimMeetManager.Core.Services;

namespace DataModel.Services;

/// <summary>
/// HTTP client of the national results system (see stubs/ResultsSystem for the routes). Its base
/// address is the setting AppSettings.ResultsSystemUrl; the competition token goes in the
/// "Token" header. Refusals, error answers and failed connections are thrown as
/// ExportResultsException with a message for the user.
/// </summary>
public class ExportResultsClient : IExportResultsClient
{
    private const string TokenHeader = "Token";

    private readonly HttpClient httpClient;

    public ExportResultsClient(string baseAddress)
        : this(new HttpClient { BaseAddress = new Uri(baseAddress.TrimEnd('/') + "/") })
    {
    }

    public ExportResultsClient(HttpClient httpClient)
    {
        this.httpClient = httpClient ?? throw new ArgumentNullException(nameof(httpClient));
    }

    public async Task<DateTime?> GetLastUpdate(string competitionId, string token)
    {
        using var request = new HttpRequestMessage(HttpMethod.Get, GetResultsPath(competitionId) + "/last-update");
        using var response = await SendAsync(request, token);
        var answer = await response.Content.ReadFromJsonAsync<LastUpdateAnswer>();
        return answer?.LastUpdate?.ToLocalTime();
    }

    public async Task ExportResults(string content, string competitionId, string token, Encoding encoding)
    {
        var body = new ByteArrayContent(encoding.GetBytes(content));
        body.Headers.ContentType = new MediaTypeHeaderValue("text/plain") { CharSet = encoding.WebName };

        using var request = new HttpRequestMessage(HttpMethod.Post, GetResultsPath(competitionId)) { Content = body };
        using var response = await SendAsync(request, token);
    }

    private static string GetResultsPath(string competitionId) => $"api/competitions/{Uri.EscapeDataString(competitionId)}/results";

    private async Task<HttpResponseMessage> SendAsync(HttpRequestMessage request, string token)
    {
        request.Headers.Add(TokenHeader, token);

        HttpResponseMessage response;
        try
        {
            response = await httpClient.SendAsync(request);
        }
        catch (HttpRequestException ex)
        {
            throw new ExportResultsException($"Nepodařilo se spojit se systémem výsledků ({httpClient.BaseAddress}): {ex.Message}", ex);
        }

        if (!response.IsSuccessStatusCode)
        {
            using (response)
            {
                var message = await ReadErrorMessageAsync(response);
                throw new ExportResultsException(message ?? $"Systém výsledků odmítl požadavek ({(int)response.StatusCode} {response.ReasonPhrase}).");
            }
        }

        return response;
    }

    private static async Task<string?> ReadErrorMessageAsync(HttpResponseMessage response)
    {
        try
        {
            var answer = await response.Content.ReadFromJsonAsync<ErrorAnswer>();
            return string.IsNullOrWhiteSpace(answer?.Message) ? null : answer.Message;
        }
        catch (Exception)
        {
            return null;
        }
    }

    private class LastUpdateAnswer
    {
        public DateTime? LastUpdate { get; set; }
    }

    private class ErrorAnswer
    {
        public string? Message { get; set; }
    }
}
