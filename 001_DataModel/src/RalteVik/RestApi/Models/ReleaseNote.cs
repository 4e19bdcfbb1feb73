/*
 * Carries one release note in the JSON shape used by the REST API: id, type, text, version, hotfix
 * number, and creation and modification dates, each of which may be null.
 */
using Newtonsoft.Json;
using System;

namespace RalteVik.RestApi.Models
{
	public class ReleaseNote
    {    
    	public ReleaseNote()
		{
		}

		/// <summary>
		/// Every argument defaults to null, so callers pass only the fields they have; the
		/// parameterless constructor leaves all properties null.
		/// </summary>
		public ReleaseNote(DateTime? creationDate = null, DateTime? modificationDate = null, int? id = null, string type = null, string text = null, string version = null, int? hotfix = null)
		{
			CreationDate = creationDate;
			ModificationDate = modificationDate;
			Id = id;
			Type = type;
			Text = text;
			Version = version;
			Hotfix = hotfix;
		}

        /// <summary>
        /// Each JSON name is spelled exactly like its property.
        /// </summary>
        [JsonProperty(PropertyName = "CreationDate")]
        public DateTime? CreationDate { get; set; }

        [JsonProperty(PropertyName = "ModificationDate")]
        public DateTime? ModificationDate { get; set; }

        [JsonProperty(PropertyName = "Id")]
        public int? Id { get; set; }

        [JsonProperty(PropertyName = "Type")]
        public string Type { get; set; }

        [JsonProperty(PropertyName = "Text")]
        public string Text { get; set; }

        [JsonProperty(PropertyName = "Version")]
        public string Version { get; set; }

        [JsonProperty(PropertyName = "Hotfix")]
        public int? Hotfix { get; set; }

    }
}
