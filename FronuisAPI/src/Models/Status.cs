/*
 * Status block of a response header with a code, reason, user message and error detail.
 */
using FronuisAPI.Models;

namespace FronuisAPI.Models
{
    public class Status
    {
        public int Code { get; set; }
        public string Reason { get; set; }
        public string UserMessage { get; set; }
        public ErrorDetail ErrorDetail { get; set; }
    }
}
