/*
 * Defines bit-flag sets for days of the week and months of the year, so that any combination fits
 * in one integer and can be tested with HasFlag or a bitwise AND.
 */
using System;

namespace Melvevan.Libraries.VelviTia;

public static class Enums
{
    [Flags]
    public enum DaysOfWeekEnum
    {
        None = 0,
        Monday = 1 << 0,
        Tuesday = 1 << 1,
        Wednesday = 1 << 2,
        Thursday = 1 << 3,
        Friday = 1 << 4,
        Saturday = 1 << 5,
        Sunday = 1 << 6,
        /// <summary>
        /// Combined values: Daily is 127, Weekdays is 31 (bits 0 to 4) and Weekends is 96.
        /// </summary>
        Daily = Monday | Tuesday | Wednesday | Thursday | Friday | Saturday | Sunday,
        Weekdays = Monday | Tuesday | Wednesday | Thursday | Friday,
        Weekends = Saturday | Sunday
    }

    [Flags]
    public enum MonthsOfYearEnum
    {
        None = 0,
        January = 1 << 0,
        February = 1 << 1,
        March = 1 << 2,
        April = 1 << 3,
        May = 1 << 4,
        June = 1 << 5,
        July = 1 << 6,
        August = 1 << 7,
        September = 1 << 8,
        October = 1 << 9,
        November = 1 << 10,
        December = 1 << 11,

        Q1 = January | February | March,
        Q2 = April | May | June,
        Q3 = July | August | September,
        Q4 = October | November | December,
        /// <summary>
        /// All covers bits 0 to 11, which gives the value 4095.
        /// </summary>
        All = Q1 | Q2 | Q3 | Q4
    }
}
