/*
 * Shared sort and aggregate enums plus bitwise flag helpers for integer flags.
 */
namespace SOLVEREX.Libraries.PlotAnythingCommon.PluginBase
{
    public abstract class EnumsBase
    {
        public enum SortOrderEnum { None = -1, Ascending = 0, Descending = 1 }

        public enum AggregateType
        {
            None,
            Count,
            Sum,
            Min,
            Max,
            Average,
            Accumulate
        }

        /// <summary>
        /// Example: HasFlag(6, 2) is true; a zero flag always reports true.
        /// </summary>
        public static bool HasFlag(int eEnum, int eFlag)
        {
            return (eEnum & eFlag) == eFlag;
        }

        /// <summary>
        /// Example: SetFlag(6, 2, false) returns 4 and SetFlag(4, 2, true) returns 6.
        /// </summary>
        public static int SetFlag(int eEnum, int eFlag, bool bState)
        {
            if (bState)
                eEnum |= eFlag;
            else
                eEnum &= ~(eFlag);

            return eEnum;
        }
    }
}
