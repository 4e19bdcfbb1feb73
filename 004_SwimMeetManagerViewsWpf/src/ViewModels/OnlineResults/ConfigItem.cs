/*
 * A JSON-mapped settings entry. Each property binds to a lowercase key, and a field absent from
 * the JSON keeps its empty-string default instead of becoming null.
 */
using System.Text.Json.Serialization;

namespace SwimMeetManager.Views.Wpf.ViewModels.OnlineResults
{
    public class ConfigItem
    {
        [JsonPropertyName("key")]
        public string Key { get; set; } = string.Empty;

        [JsonPropertyName("type")]
        public string Type { get; set; } = string.Empty;

        [JsonPropertyName("name")]
        public string Name { get; set; } = string.Empty;

        /// <summary>
        /// The default value is held as a string whatever Type says.
        /// </summary>
        [JsonPropertyName("default")]
        public string Default { get; set; } = string.Empty;

        [JsonPropertyName("description")]
        public string Description { get; set; } = string.Empty;
    }
}
