/*
 * Live readings of a single inverter, each held as a value with its unit.
 */
namespace FronuisAPI.Models
{
    /// <summary>
    /// The connector reads the Value of each reading except DeviceStatus.
    /// </summary>
    public class CommonInverterData
    {
        public CompositeValue DAY_ENERGY { get; set; }
        public DeviceStatus DeviceStatus { get; set; }
        public CompositeValue FAC { get; set; }
        public CompositeValue IAC { get; set; }
        public CompositeValue IDC { get; set; }
        public CompositeValue PAC { get; set; }
        public CompositeValue TOTAL_ENERGY { get; set; }
        public CompositeValue UAC { get; set; }
        public CompositeValue UDC { get; set; }
        public CompositeValue YEAR_ENERGY { get; set; }
    }
}
