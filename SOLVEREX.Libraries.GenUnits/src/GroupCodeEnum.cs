/*
 * Numbers the unit groups. Lookups compare these values with the GroupCode of groups, group units
 * and user units loaded from data, so each member's number must stay as written. None (0) names no
 * group, and GetGroupFromUnit returns it for a unit found in no group.
 */
namespace SOLVEREX.Libraries.GenUnits
{
    public enum GroupCodeEnum
    {
        None = 0,
        Area = 1,
        WOB = 2,
        BuildUp_DropOff_Rate = 3,
        CementVolume = 4,
        Currency = 5,
        Diameter_Bit_BHA_Casing = 6,
        FlowRate = 7,
        FluidLossVolume = 8,
        Temperature = 9,
        GelStrength_YieldPoint = 10,
        Depth_Length_Distance = 11,
        Nozzle_Diameter = 12,
        Permeability = 13,
        Pressure = 14,
        Equivalent_Mud_Density = 15,
        Rotation_Speed = 16,
        Time = 17,
        Torque = 18,
        Weight_per_Length = 19,
        MudWeight_Densities = 20,
        Angle = 21,
        Force_Hookload = 22,
        Velocity = 23,
        ROP = 24, 
        TemperatureGradient = 25,
        FluidViscosity = 26,
        OilRate = 27,
        GasRate = 28,
        CondensateYield = 29,
        ShotDensity = 30,
        PropantMass = 31,
        FracFluidIndex = 32,
        PressureGradient = 33,
        Mass = 34,
        Rate_for_TxD = 35,
        Volt = 36,
        Linear_Distance = 37,
        Power = 38,
        Sonic_Velocity_Log = 39,
        D_Exponent = 40,
        Volume = 41,
        LengthDrilled = 42,
        ClayVolume = 43,
        Strength_YoungsModulus_Cohesion = 44,
        Bulk_Density = 45,
        Torque_Amps = 46,
        Sigma = 47,
        Fraction = 48,
        PhotoelectricFactor = 49,
        Ratio = 50,
        Resistivity = 51,
        GammaCount = 52,
        /// <summary>
        /// Numbering skips 53 and 54, so pH is 55.
        /// </summary>
        pH = 55,
        FrictionFactor = 56,
        Salinity = 57,
    }
}
