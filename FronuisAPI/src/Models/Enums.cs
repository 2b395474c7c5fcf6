/*
 * Enumerations for inverter queries. Channel is the one the connector drives.
 */
using System.ComponentModel;

namespace FronuisAPI.Models
{
    internal class Enums
    {
        /// <summary>
        /// Members in declaration order set the archive columns, the Channel query parameters and
        /// the row cells. Each Description gives the unit recorded on its column. TimeSpanInSec (0)
        /// is special: its value keys give the time offsets of each archive row, and the data loop
        /// fills its cell separately.
        /// </summary>
        public enum Channel
        {
            [Description("sec")] TimeSpanInSec = 0,
            [Description("Wh")] EnergyReal_WAC_Sum_Produced = 1,
            [Description("Wh")] EnergyReal_WAC_Sum_Consumed = 2,
            InverterEvents = 3,
            InverterErrors = 4,
            [Description("1A")] Current_DC_String_1 = 5,
            [Description("1A")] Current_DC_String_2 = 6,
            [Description("1V")] Voltage_DC_String_1 = 7,
            [Description("1V")] Voltage_DC_String_2 = 8,
            [Description("deg C")] Temperature_Powerstage = 9,
            [Description("1V")] Voltage_AC_Phase_1 = 10,
            [Description("1V")] Voltage_AC_Phase_2 = 11,
            [Description("1V")] Voltage_AC_Phase_3 = 12,
            [Description("1A")] Current_AC_Phase_1 = 13,
            [Description("1A")] Current_AC_Phase_2 = 14,
            [Description("1A")] Current_AC_Phase_3 = 15,
            [Description("1W")] PowerReal_PAC_Sum = 16,
            [Description("1Wh")] EnergyReal_WAC_Minus_Absolute = 17,
            [Description("1Wh")] EnergyReal_WAC_Plus_Absolute = 18,
            Meter_Location_Current = 19,
            Temperature_Channel_1 = 20,
            Temperature_Channel_2 = 21,
            Digital_Channel_1 = 22,
            Digital_Channel_2 = 23,
            Radiation = 24,
            Digital_PowerManagementRelay_Out_1 = 25,
            Digital_PowerManagementRelay_Out_2 = 26,
            Digital_PowerManagementRelay_Out_3 = 27,
            Digital_PowerManagementRelay_Out_4 = 28,
            Hybrid_Operating_State = 29,
        }

        /// <summary>
        /// Numbered device categories.
        /// </summary>
        public enum DeviceClass
        {
            Inverter = 0,
            SensorCard = 1,
            StringControl = 2,
            Meter = 3,
            Storage = 4,
            OhmPilot = 5,
        }

        /// <summary>
        /// Query scope of a single device or the whole system.
        /// </summary>
        public enum Scope
        {
            Device = 0,
            System = 1,
        }

        /// <summary>
        /// Daily totals or detailed series.
        /// </summary>
        public enum SeriesType
        {
            DailySum = 0,
            Detail = 1,
        }
    }

}
