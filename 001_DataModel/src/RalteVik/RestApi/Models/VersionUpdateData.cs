/*
 * Describes an update file as exchanged in JSON with the REST API: file name, download URL, MIME
 * type, version, type and creation time, each of which may be null.
 */
using Newtonsoft.Json;
using System;

namespace RalteVik.RestApi.Models
{
	public class VersionUpdateData
    {    
    	public VersionUpdateData()
		{
		}

		/// <summary>
		/// Every argument defaults to null, so callers pass only what they know; unset properties
		/// stay null.
		/// </summary>
		public VersionUpdateData(string fileName = null, string updateFileUrl = null, string mimeType = null, string version = null, string type = null, DateTime? creationTime = null)
		{
			FileName = fileName;
			UpdateFileUrl = updateFileUrl;
			MimeType = mimeType;
			Version = version;
			Type = type;
			CreationTime = creationTime;
		}

        [JsonProperty(PropertyName = "FileName")]
        public string FileName { get; set; }

        [JsonProperty(PropertyName = "UpdateFileUrl")]
        public string UpdateFileUrl { get; set; }

        [JsonProperty(PropertyName = "MimeType")]
        public string MimeType { get; set; }

        [JsonProperty(PropertyName = "Version")]
        public string Version { get; set; }

        [JsonProperty(PropertyName = "Type")]
        public string Type { get; set; }

        [JsonProperty(PropertyName = "CreationTime")]
        public DateTime? CreationTime { get; set; }

    }
}
