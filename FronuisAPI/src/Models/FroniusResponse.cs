/*
 * Top-level response shape: a Head with status and timestamp, and a typed Body.
 */
namespace FronuisAPI.Models
{
    public class FroniusResponse<T>
    {
        public Body<T> Body { get; set; }
        public Head Head { get; set; }
    }
}
