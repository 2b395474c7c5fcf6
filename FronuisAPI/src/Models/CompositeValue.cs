/*
 * One reading paired with its unit text.
 */
namespace FronuisAPI.Models
{
    public class CompositeValue
    {
        public string Unit { get; set; }
        public double Value { get; set; }        
    }
}
