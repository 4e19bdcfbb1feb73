/*
 * Sends info, warning and error messages to a REST logging client, stamped with product and system
 * version, local time and license name and id. Each public method funnels into LogAsync, which
 * sends only when the product is licensed and the environment is a release build. Any exception
 * from building or sending the entry is caught there, so a failed send does not reach callers.
 */
using RalteVik.RestApi;
using DataModel.RalteVik.Models;
using SwimMeetManager.Core;
using SwimMeetManager.Core.Services;
using System;
using System.Threading;
using System.Threading.Tasks;

namespace DataModel.Services
{
	public class ServiceLogger : IServiceLogger
	{
		private readonly LicenseManager licenseManager;

		private readonly IRestApiClient client;

		private readonly Settings settings;
		public ServiceLogger(Settings settings, SystemVersionInfo systemVersionInfo, LicenseManager licenseManager, IRestApiClient client)
		{
			this.settings = settings;
			// The system version is read once here and reused for every entry.
			SystemVersion = systemVersionInfo.VersionString;
			this.licenseManager = licenseManager;
			this.client = client;
		}

		public string ProductVersion => settings.AssemblyVersion ?? "1.0.0.0";

		public string SystemVersion { get; }

		public async Task LogInfoAsync(string message) => await LogAsync(client.LogInfoAsync, message);

		public async Task LogWarningAsync(string message) => await LogAsync(client.LogWarningAsync, message);

		/// <summary>
		/// Flattens the exception into one text; only the inner exception's message is kept, not
		/// its stack trace.
		/// </summary>
		public async Task LogErrorAsync(Exception ex) => await LogErrorAsync($"Message: {ex.Message}; StackTrace: {ex.StackTrace}; InnerException: {ex.InnerException?.Message}");

		public async Task LogErrorAsync(string message) => await LogAsync(client.LogErrorAsync, message);

		/// <summary>
		/// Blocks the calling thread until the send finishes.
		/// </summary>
		private void Log(Func<LogEntry, CancellationToken, Task> logAction, string message)
        {
			if (CanLog())
			{
				LogAsync(logAction, message).GetAwaiter().GetResult();
			}
		}

		private async Task LogAsync(Func<LogEntry, CancellationToken, Task> logAction, string message)
		{
			try
			{
				if (CanLog())
				{
					var log = new LogEntry { Message = message, ProductVersion = ProductVersion, SystemDate = DateTime.Now, SystemVersion = SystemVersion, UserName = licenseManager.LicenseName, LicenseId = licenseManager.LicenseId };
					// A new CancellationToken can never be cancelled, so the send runs until the
					// client completes or fails.
					await logAction.Invoke(log, new CancellationToken());
				}
			}
			catch (Exception) { /*ignore*/ }
		}

		private bool CanLog() => licenseManager.IsLicensed && Env.IsRelease;
	}
}
