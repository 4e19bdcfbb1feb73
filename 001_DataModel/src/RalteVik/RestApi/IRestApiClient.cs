using DataModel.RalteVik.Models;
using RalteVik.RestApi.Models;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;

namespace RalteVik.RestApi
{
	/// <summary>
	/// The vendor's web API in its older client generation: remote log, last version and release
	/// notes. Log entries are the generated <see cref="LogEntry"/> of the newer client.
	/// </summary>
	public interface IRestApiClient
	{
		Task LogInfoAsync(LogEntry entry, CancellationToken cancellationToken = default);

		Task LogWarningAsync(LogEntry entry, CancellationToken cancellationToken = default);

		Task LogErrorAsync(LogEntry entry, CancellationToken cancellationToken = default);

		Task<VersionUpdateData> GetLastVersionAsync(CancellationToken cancellationToken = default);

		Task<IList<ReleaseNote>> GetReleaseNotesAsync(CancellationToken cancellationToken = default);
	}
}
