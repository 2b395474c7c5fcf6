/*
 * Response header with the echoed request arguments, status and time.
 */
using System;

namespace FronuisAPI.Models
{
    public class Head
    {
        public RequestArgument RequestArguments { get; set; }
        public Status Status { get; set; }
        /// <summary>
        /// The live readers use this as the Timestamp cell of every row.
        /// </summary>
        public DateTime Timestamp { get; set; }
    }
}
