/*
 * Extension helpers shared by the parts: time and byte-size text, joining strings, enum
 * descriptions, flag tests on integers, the flags that differ between two enum values, and
 * setting a property by name.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;

namespace Melvevan.Libraries.VelviTia.Extensions
{
    public static class CommonExtensions
    {
        public static string AsTimeString(this TimeSpan ts, bool showDays = true, bool showMilliseconds = false)
        {
            string sText = showDays ? ts.ToString(@"d\.hh\:mm\:ss") : ((int)ts.TotalHours).ToString("00") + ts.ToString(@"\:mm\:ss");
            return showMilliseconds ? sText + ts.ToString(@"\.fff") : sText;
        }

        public static string AsByteString(this long bytes, string format = "0.00")
        {
            string[] units = { "B", "KB", "MB", "GB", "TB", "PB" };
            double dSize = bytes;
            int i = 0;
            for (; Math.Abs(dSize) >= 1024 && i < units.Length - 1; i++)
                dSize /= 1024;
            return dSize.ToString(format) + " " + units[i];
        }

        public static string AsCharacterSeparated(this IEnumerable<string> items, string separator) => string.Join(separator, items);

        public static string AsCommaSeparated(this IEnumerable<string> items) => items.AsCharacterSeparated(", ");

        public static string GetDescription(this Enum value)
        {
            var field = value.GetType().GetField(value.ToString());
            var attr = field?.GetCustomAttributes(typeof(DescriptionAttribute), false).FirstOrDefault() as DescriptionAttribute;
            return attr?.Description ?? value.ToString();
        }

        public static bool HasFlag(this int value, int flag) => (value & flag) == flag;

        public static int SetFlag(this int value, int flag, bool state) => state ? value | flag : value & ~flag;

        /// <summary>Each defined flag that is set in one value and not in the other.</summary>
        public static List<T> GetChangeList<T>(this T newValue, T oldValue) where T : struct, Enum
        {
            return Enum.GetValues(typeof(T)).Cast<T>().Distinct().Where(f => newValue.HasFlag(f) != oldValue.HasFlag(f)).ToList();
        }

        /// <summary>Sets a public property by name, converting the value to the property's type.
        /// With ignoreErrors a missing property or a value that does not convert is skipped.</summary>
        public static void SetProperty(this object target, string name, object value, bool ignoreErrors)
        {
            try
            {
                var prop = target.GetType().GetProperty(name) ?? throw new MissingMemberException(target.GetType().FullName, name);
                Type propType = Nullable.GetUnderlyingType(prop.PropertyType) ?? prop.PropertyType;
                if (value != null && !propType.IsInstanceOfType(value))
                {
                    var converter = TypeDescriptor.GetConverter(propType);
                    value = converter.CanConvertFrom(value.GetType()) ? converter.ConvertFrom(value) : Convert.ChangeType(value, propType);
                }
                prop.SetValue(target, value);
            }
            catch (Exception) when (ignoreErrors)
            {
            }
        }
    }
}
