/*
 * Nullable-aware accumulation and rounding helpers for doubles: floor and ceiling to a fixed
 * number of decimals, plus rounding that keeps two leading digits.
 */
using System;

namespace SOLVEREX.Libraries.GenAnalysis{
    internal static class Extensions{
        /// <summary>
        /// If both are null, Val stays null. A null Amount leaves Val unchanged, and a null Val
        /// takes Amount, so the first non-null amount starts the sum.
        /// </summary>
        public static void Increment(this ref double? Val, double? Amount){
            if (Val.HasValue){
                if (Amount.HasValue){
                    Val = Val + Amount;
                }
            } else if (Amount.HasValue){
                Val = Amount;
            }
        }
        public static double Floor(this double value, int decimalPlaces){
            // Scales, rounds and scales back: 3.14159 with 2 places gives pow 100, 314.159 floors
            // to 314, and the result is 3.14.
            double pow = Math.Pow(10, decimalPlaces);
            return Math.Floor(value * pow) / pow;
        }
        public static double Ceiling(this double value, int decimalPlaces){
            double pow = Math.Pow(10, decimalPlaces);
            return Math.Ceiling(value * pow) / pow;
        }
        public static double CleverCeiling(this double val){
            double pow;
            // The scale is the integer digit count minus two, which keeps two leading digits. For
            // 1234 the count is 4, so pow is 100 and Ceiling gives 13*100 = 1300, while
            // CleverFloor gives 1200.
            pow = Math.Pow(10, Convert.ToInt64(val).ToString().TrimStart('-').Length - 2);
            return Math.Ceiling(val / pow) * pow;
        }
        public static double CleverFloor(this double val){
            double pow;
            pow = Math.Pow(10, Convert.ToInt64(val).ToString().TrimStart('-').Length - 2);
            return Math.Floor(val / pow) * pow;
        }

    }
}
