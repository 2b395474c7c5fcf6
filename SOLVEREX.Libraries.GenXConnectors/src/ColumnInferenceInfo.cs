/*
 * Tallies, for one column, how many sampled values were counted as each kind (long, double, date,
 * boolean, string, null) out of Samples. From those counts it derives a suspected type and
 * per-kind proportions.
 */
using System;

namespace SOLVEREX.Libraries.GenXConnectors
{
    public class ColumnInferenceInfo
    {

        public string Caption { get; set; }
        public string ColumnName { get; set; }
        public int LongTypes { get; set; }
        public int DoubleTypes { get; set; }
        public int DateTypes { get; set; }
        public int BooleanTypes { get; set; }
        public int StringTypes { get; set; }

        public bool StopProcessing { get; set; }
        public int Samples { get; set; }

        public override string ToString()
        {
            return Caption + " [" + ColumnName + "]";
        }

        public System.Type SuspectedType
        {
            get
            {
                // The order matters because whole numbers also satisfy IsDouble. With Samples 10,
                // LongTypes 7, DoubleTypes 2 and NULLTypes 1, IsLong fails (8) but IsDouble holds
                // (10), giving double. With zero samples every test holds and the result is long.
                if (IsLong)
                    return typeof(long);
                else if (IsDouble)
                    return typeof(double);
                else if (IsDate)
                    return typeof(DateTime);
                else if (IsBoolean)
                    return typeof(bool);
                else
                    return typeof(string);
            }
        }

        public bool IsLong
        {
            get
            {
                // Null values count toward every kind, so a column of longs with some nulls still
                // qualifies.
                return LongTypes + NULLTypes == Samples;
            }
        }

        public bool IsDouble
        {
            get
            {
                return DoubleTypes + LongTypes + NULLTypes == Samples;
            }
        }

        public bool IsDate
        {
            get
            {
                return DateTypes + NULLTypes == Samples;
            }
        }

        public bool IsBoolean
        {
            get
            {
                return BooleanTypes + NULLTypes == Samples;
            }
        }

        public bool IsString
        {
            get
            {
                return !IsLong && !IsDouble && !IsDate && !IsBoolean;
            }
        }

        public float LongProportion
        {
            get
            {
                // The float cast avoids integer division, so 3 of 4 gives 0.75 rather than 0.
                return LongTypes / (float)Samples;
            }
        }

        public float DoubleProportion
        {
            get
            {
                // Includes longs, matching IsDouble: 7 longs and 2 doubles in 10 samples give 0.9.
                return (DoubleTypes + LongTypes) / (float)Samples;
            }
        }

        public float DateProportion
        {
            get
            {
                return DateTypes / (float)Samples;
            }
        }

        public float BooleanProportion
        {
            get
            {
                return BooleanTypes / (float)Samples;
            }
        }

        public float StringProportion
        {
            get
            {
                return StringTypes / (float)Samples;
            }
        }
        public object MadeStringBy { get; set; }
        public int NULLTypes { get; internal set; }
    }
}
