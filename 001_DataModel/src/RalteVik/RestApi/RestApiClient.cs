/*
 * Talks to the web API over one HttpClient whose base address is set at construction; every call
 * passes a relative path. Reads go through GetAsync, which deserializes the body with
 * Newtonsoft.Json. The three log calls go through PostLogAsync, which serializes the entry with
 * Kiota's JSON writer. Both throw HttpRequestException on a non-success status.
 */
using DataModel.RalteVik.Models;
using Microsoft.Kiota.Serialization.Json;
using Newtonsoft.Json;
using RalteVik.RestApi.Models;
using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Threading;
using System.Threading.Tasks;

namespace RalteVik.RestApi
{
	/// <summary>
	/// HTTP client of the vendor's web API; the base address comes from the program's settings.
	/// </summary>
	public class RestApiClient : IRestApiClient
	{
		private readonly HttpClient httpClient;

		public RestApiClient(Uri baseUri)
		{
			// Relative paths resolve against BaseAddress by standard URI rules, so a base that has
			// a path but no trailing slash loses its last segment.
			httpClient = new HttpClient { BaseAddress = baseUri };
		}

		public Task LogInfoAsync(LogEntry entry, CancellationToken cancellationToken = default) => PostLogAsync("api/Log/Info", entry, cancellationToken);

		public Task LogWarningAsync(LogEntry entry, CancellationToken cancellationToken = default) => PostLogAsync("api/Log/Warning", entry, cancellationToken);

		public Task LogErrorAsync(LogEntry entry, CancellationToken cancellationToken = default) => PostLogAsync("api/Log/Error", entry, cancellationToken);

		public Task<VersionUpdateData> GetLastVersionAsync(CancellationToken cancellationToken = default) => GetAsync<VersionUpdateData>("api/Version/LastVersion", cancellationToken);

		public Task<IList<ReleaseNote>> GetReleaseNotesAsync(CancellationToken cancellationToken = default) => GetAsync<IList<ReleaseNote>>("api/ReleaseNote", cancellationToken);

		private async Task<T> GetAsync<T>(string path, CancellationToken cancellationToken)
		{
			using var response = await httpClient.GetAsync(path, cancellationToken);
			response.EnsureSuccessStatusCode();
			// A body of JSON null yields null for T.
			return JsonConvert.DeserializeObject<T>(await response.Content.ReadAsStringAsync(cancellationToken));
		}

		private async Task PostLogAsync(string path, LogEntry entry, CancellationToken cancellationToken)
		{
			using var writer = new JsonSerializationWriter();
			// A null name writes the entry as the root object rather than as a property.
			writer.WriteObjectValue(null, entry);
			using var content = new StreamContent(writer.GetSerializedContent());
			content.Headers.ContentType = new MediaTypeHeaderValue("application/json");
			// The using declarations keep the writer and the content alive until the awaited post
			// finishes.
			using var response = await httpClient.PostAsync(path, content, cancellationToken);
			response.EnsureSuccessStatusCode();
		}
	}
}
