/*
 * Error detail from a response status, holding an untyped node list.
 */
using System.Collections.Generic;

namespace FronuisAPI.Models
{
    public class ErrorDetail
    {
        public List<object> Nodes { get; set; }
    }
}
