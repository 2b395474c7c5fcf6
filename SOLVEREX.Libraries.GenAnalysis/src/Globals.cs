/*
 * Converts a loosely typed value to T, and returns the supplied default for null, DBNull or a
 * failed plain cast.
 */
using System;

namespace SOLVEREX.Libraries.GenAnalysis
{
    static class Globals
    {
        public static T SafeCType<T>(Object oVal, T oDef = default(T)){
            T oRetVal = oDef;
            Type oCType = null;
            if (!Convert.IsDBNull(oVal) && oVal != null) {
                if ((oCType = Nullable.GetUnderlyingType(typeof(T))) == null) {
                    try
                    {
                        // An unboxing cast, so a boxed int requested as double fails and yields
                        // oDef.
                        oRetVal = (T)oVal;
                    }
                    catch (Exception)
                    {
                    }
                }
                else {
                    // Nullable targets go through ChangeType to the underlying type, so "5"
                    // becomes 5 for int?. Exceptions from ChangeType reach the caller.
                    object oVal2 = Convert.ChangeType(oVal, oCType);
                    oRetVal = (T)oVal2;
                }
            }
            return oRetVal;
        }
    }
}
