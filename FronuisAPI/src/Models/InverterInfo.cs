/*
 * Summary of one inverter: name, device type, error and status codes, PV power, show flag and
 * unique ID.
 */
namespace FronuisAPI.Models
{
    public class InverterInfo
    {
        public string CustomName { get; set; }
        public int DT { get; set; }
        public int ErrorCode { get; set; }
        public int PVPower { get; set; }
        public int Show { get; set; }
        public int StatusCode { get; set; }
        public string UniqueID { get; set; }
    }
}
