using System;

namespace RalteVik.RestApi
{
	/// <summary>
	/// The operating system version that is sent with each log entry.
	/// </summary>
	public class SystemVersionInfo
	{
		public string VersionString { get; } = Environment.OSVersion.VersionString;
	}
}
