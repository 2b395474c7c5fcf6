/*
 * Shapes of the live power-flow response: a dictionary of inverters and one site summary.
 */
using System;
using System.Collections.Generic;

namespace FronuisAPI.Models
{
    public class RealTimePowerFlowData
    {
        /// <summary>
        /// The keys become the "Inverter/" part of the Scope cell in power-flow rows.
        /// </summary>
        public Dictionary<string, Inverter> Inverters { get; set; }
        
        public Site Site { get; set; }
        public string Version { get; set; }
    }
    
    /// <summary>
    /// Per-inverter readings. The nullable values are written to the row unchanged, so a missing
    /// value gives a null cell.
    /// </summary>
    public class Inverter
    {
        public int DT { get; set; }
        public double? E_Day { get; set; }
        public double? E_Total { get; set; }
        public double? E_Year { get; set; }
        /// <summary>
        /// Current power is an integer, unlike the energy totals.
        /// </summary>
        public int? P { get; set; }
    }

    /// <summary>
    /// Site summary. The connector turns null P_Akku, P_Grid, P_Load and P_PV into 0 but keeps null
    /// relative values.
    /// </summary>
    public class Site
    {
        public double? E_Day { get; set; }
        public double? E_Total { get; set; }
        public double? E_Year { get; set; }
        public string Meter_Location { get; set; }
        public string Mode { get; set; }
        public double? P_Akku { get; set; }
        public double? P_Grid { get; set; }
        public double? P_Load { get; set; }
        public double? P_PV { get; set; }
        public double? rel_Autonomy { get; set; }
        public double? rel_SelfConsumption { get; set; }
    }
}
