/*
 * Request arguments echoed back in a response header.
 */
using System.Collections.Generic;

namespace FronuisAPI.Models
{
    public class RequestArgument
    {
        /// <summary>
        /// Lists the requested channel names.
        /// </summary>
        public List<string> Channel { get; set; }
        public string EndDate { get; set; }
        public string HumanReadable { get; set; }
        public string Scope { get; set; }
        public string SeriesType { get; set; }
        public string StartDate { get; set; }
        public string DeviceClass { get; set; }
    }
}
