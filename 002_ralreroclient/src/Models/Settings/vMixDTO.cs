/*
 * Data model for vMix connection settings that the vMix service sends and receives.
 */
using Newtonsoft.Json;

namespace ralrero.client.Models.Settings
{
    public class vMixDTO
    {
        public int? Id { get; set; }
        public string Scheme { get; set; }
        public string IpAddress { get;  set; }
        public string Port { get;  set; }
        /// <summary>
        /// Parses Port on every read: a null Port yields 0, and non-numeric text throws
        /// FormatException. Newtonsoft's JsonIgnore keeps this property out of serialized JSON.
        /// </summary>
        [JsonIgnore]
        public int InternalPort => Convert.ToInt32(Port);
        public string Login { get; set; }
        public string Password { get; set; }
        public string AppToken { get; set; }
    }
}
