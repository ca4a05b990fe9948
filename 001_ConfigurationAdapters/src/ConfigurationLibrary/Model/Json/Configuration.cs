using System.Collections.Generic;
using Newtonsoft.Json;

namespace ConfigurationLibrary.Model.Json
{
    /// <summary>
    ///   The JSON configuration document.
    /// </summary>
    public class Configuration
    {
        /// <summary>
        ///   Gets or sets the application settings.
        /// </summary>
        [JsonProperty("appSettings")]
        public Dictionary<string, string> AppSettings { get; set; }
    }
}
