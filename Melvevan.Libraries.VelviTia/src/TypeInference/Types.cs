/*
 * Null-safe conversions of loosely typed values (database fields, stored settings) to strings,
 * numbers, dates and booleans, each with a fallback for null, DBNull or a value that does not
 * convert.
 */
using System;
using System.ComponentModel;

namespace Melvevan.Libraries.VelviTia.TypeInference
{
    /// <summary>
    /// All typed helpers route through SafeCType, which seeds the result with the fallback and
    /// calls TryParse. TryParse tries, in order, a direct cast, enum parsing, IConvertible
    /// conversion and then a TypeDescriptor converter. SafeCStr formats strings on its own path,
    /// and IsNumericType stands apart from the rest.
    /// </summary>
    public static class Types
    {
        public static bool IsAnyNull(this object value) => value == null || Convert.IsDBNull(value);

        public static bool IsNumericType(Type type)
        {
            // Nullable types are unwrapped first, so typeof(int?) checks as Int32 and returns
            // true; Char, Boolean and DateTime fall to false.
            switch (Type.GetTypeCode(Nullable.GetUnderlyingType(type) ?? type))
            {
                case TypeCode.Byte: case TypeCode.SByte: case TypeCode.Int16: case TypeCode.UInt16:
                case TypeCode.Int32: case TypeCode.UInt32: case TypeCode.Int64: case TypeCode.UInt64:
                case TypeCode.Single: case TypeCode.Double: case TypeCode.Decimal:
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>Converts value to T into result; null, DBNull or a failed conversion give defaultValue and false.</summary>
        public static bool TryParse<T>(this object value, ref T result, T defaultValue)
        {
            result = defaultValue;
            if (value.IsAnyNull())
                return false;
            // Any exception from parsing, conversion or the cast ends in the catch, so "abc" as
            // int returns defaultValue and false.
            try
            {
                if (value is T typed)
                {
                    result = typed;
                    return true;
                }
                Type target = Nullable.GetUnderlyingType(typeof(T)) ?? typeof(T);
                // Strings match enum names without regard to case, so "red" finds Red; numbers go
                // through Enum.ToObject.
                if (target.IsEnum)
                    result = (T)(value is string s ? Enum.Parse(target, s, true) : Enum.ToObject(target, value));
                else if (value is IConvertible && typeof(IConvertible).IsAssignableFrom(target))
                    result = (T)Convert.ChangeType(value, target);
                else
                    result = (T)TypeDescriptor.GetConverter(target).ConvertFrom(value);
                return true;
            }
            catch (Exception)
            {
                result = defaultValue;
                return false;
            }
        }

        public static T SafeCType<T>(this object value, T defaultValue)
        {
            T result = defaultValue;
            // The bool result is not needed here, since result already holds the fallback on
            // failure.
            value.TryParse(ref result, defaultValue);
            return result;
        }

        public static string SafeCStr(this object value, string nullValue = "", string emptyValue = "", string format = null, bool trim = false)
        {
            if (value.IsAnyNull())
                return nullValue;
            // The format is used only for IFormattable values, with the current culture; 3.5 with
            // "0.00" gives "3.50".
            string sText = format != null && value is IFormattable f ? f.ToString(format, null) : value.ToString();
            if (trim)
                sText = sText.Trim();
            // The empty check runs after the optional trim, so "  " gives emptyValue only when
            // trim is true.
            return sText.Length == 0 ? emptyValue : sText;
        }

        public static DateTime SafeCDate(this object value, DateTime defaultValue = default) => value.SafeCType(defaultValue);

        public static double SafeCDbl(this object value, double defaultValue = 0) => value.SafeCType(defaultValue);

        /// <summary>
        /// "12" converts through ChangeType to 12, while "x" throws inside TryParse and yields the
        /// default.
        /// </summary>
        public static int SafeCInt(this object value, int defaultValue = 0) => value.SafeCType(defaultValue);

        public static bool SafeCBool(this object value, bool defaultValue = false) => value.SafeCType(defaultValue);
    }
}
