/*
 * Status block of an inverter with error, LED, timer and status codes.
 */
namespace FronuisAPI.Models
{
    public class DeviceStatus
    {
        public int ErrorCode { get; set; }
        public int LEDColor { get; set; }
        public int LEDState { get; set; }
        public int MgmtTimerRemainingTime { get; set; }
        public bool StateToReset { get; set; }
        public int StatusCode { get; set; }

    }
}
