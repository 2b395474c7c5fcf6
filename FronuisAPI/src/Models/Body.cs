/*
 * Generic wrapper for the Body of an inverter response, holding its Data.
 */
namespace FronuisAPI.Models
{
    public class Body<T>
    {
        public T Data { get; set; }
    }
}
