/*
 * Type converter that displays any value as the fixed text 'Click to Edit Rules...' when
 * converting to string, and passes every other target type to the base TypeConverter.
 */
using System.ComponentModel;
using System;
using System.Windows.Forms;

namespace SOLVEREX.Libraries.GenXToolsCommon
{
    public class DataClassificationRules : TypeConverter
    {
        public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, System.Type destinationType)
        {
            if (destinationType == typeof(string))
            {
                return "Click to Edit Rules...";
            }

            return base.ConvertTo(context, culture, value, destinationType);
        }

        public string RuleData { get; set; }
    }
}
