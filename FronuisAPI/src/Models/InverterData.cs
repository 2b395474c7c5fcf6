/*
 * Shapes of archive data for one inverter: its channels keyed by name, with the device type, node
 * type and the start and end of the data as text.
 */
using System.Collections.Generic;
using System.Text.Json.Serialization;

namespace FronuisAPI.Models
{
    public class InverterData
    {
        /// <summary>
        /// Under System.Text.Json, the JSON member Data binds to Channels.
        /// </summary>
        [JsonPropertyName("Data")]
        public Dictionary<string, ChannelData> Channels { get; set; }
        public int DeviceType { get; set; }
        public string End { get; set; }
        public int NodeType { get; set; }
        public string Start { get; set; }
    }

    /// <summary>
    /// One archive channel with its unit and values keyed by integer second offset.
    /// </summary>
    public class ChannelData
    {
        public string Unit { get; set; }
        /// <summary>
        /// Values are untyped objects. The connector parses each from its string form.
        /// </summary>
        public Dictionary<int, object> Values { get; set; }
        public string _comment { get; set; }
    }
}
