/*
 * Holds one quantity as an SI value, a field value or both, and computes the missing side on
 * demand from a Conversion, caching it in its nullable field. Conversion to field divides by
 * ConversionFactor, adds NonLinearFactor and may take the reciprocal, and conversion to SI undoes
 * those steps in reverse order. The Formula methods build matching text templates, and the caption
 * and format properties read the conversion's units, treating null as empty.
 */
using System;

namespace SOLVEREX.Libraries.GenUnits
{
    internal class UnitConverter
    {
        private Conversion _conversion;
        private double? _siValue = default(double?);
        private double? _fieldValue = default(double?);

        internal UnitConverter(double? siValue, double? fieldValue, Conversion conversion)
        {
            _conversion = conversion;
            _siValue = siValue;
            _fieldValue = fieldValue;
        }

        /// <summary>
        /// A given SI value is used as is; otherwise the field value is converted once and kept,
        /// and the method throws when neither value was supplied.
        /// </summary>
        public double SIValue()
        {
            if ((!_siValue.HasValue))
            {
                if ((!_fieldValue.HasValue))
                    throw new Exception("Cannot calculate SI value, since the Field Value has not been set");
                _siValue = ConvertToSIFrom(_fieldValue.Value, _conversion);
            }
            return _siValue.Value;
        }

        public string SIValueFormatted()
        {
            return FormattedValue(SIValue(), SIUnitFormat);
        }

        public double FieldValue()
        {
            if ((!_fieldValue.HasValue))
            {
                if ((!_siValue.HasValue))
                    throw new Exception("Cannot calculate Field value, since the SI Value has  not been set");
                _fieldValue = ConvertFromSITo(_siValue.Value, _conversion);
            }
            return (double)_fieldValue;
        }

        public string FieldValueFormatted()
        {
            return FormattedValue(FieldValue(), FieldUnitFormat);
        }

        public string SIUnitFormat
        {
            get { return GetUnitFormat(_conversion == null ? null : _conversion.SIUnit); }
        }

        public string FieldUnitFormat
        {
            get { return GetUnitFormat(_conversion == null ? null : _conversion.FieldUnit); }
        }

        public string SIUnitCaption
        {
            get { return GetUnitCaption(_conversion == null ? null : _conversion.SIUnit); }
        }

        public string FieldUnitCaption
        {
            get { return GetUnitCaption(_conversion == null ? null : _conversion.FieldUnit); }
        }

        private string GetUnitFormat(Unit unit)
        {
            return (unit == null) ? "" : (unit.Format == null) ? "" : unit.Format;
        }

        /// <summary>
        /// An empty format falls back to the default current-culture ToString.
        /// </summary>
        private string FormattedValue(double dValue, string sFormat)
        {
            string s = dValue.ToString();
            if (!(string.IsNullOrEmpty(sFormat)))
            {
                s = dValue.ToString(sFormat);
            }

            return s;
        }

        private string GetUnitCaption(Unit unit)
        {
            return (unit == null) ? "" : (unit.Caption == null) ? "" : unit.Caption;
        }

        private static double ConvertFromSITo(double dSIValue, Conversion oConv)
        {
            var dblValue = dSIValue;
            // No conversion, or the same unit code on both sides, passes the value through
            // unchanged.
            if ((oConv == null))
                return dblValue;
            if ((oConv.FieldUnit.Code == oConv.SIUnit.Code))
                return dblValue;

            // With ConversionFactor 2 and NonLinearFactor 10, SI 4 gives 4 / 2 + 10 = 12; when
            // Reciprocal is set 12 becomes 1/12, while a zero result stays 0.
            dblValue = dSIValue / oConv.ConversionFactor + oConv.NonLinearFactor;
            if (dblValue != 0D && oConv.Reciprocal)
                dblValue = 1 / dblValue;
            return dblValue;
        }

        public static string FormulaFromSITo(Conversion oConv)
        {
            string s = "{0}";
            if ((oConv == null))
                return s;
            if ((oConv.FieldUnit.Code == oConv.SIUnit.Code))
                return s;

            // Returns a composite-format template with {0} for the SI value; factor 2 and
            // NonLinearFactor 10 give "({0} / 2) + 10", wrapped in "1 / (...)" when Reciprocal is
            // set.
            s = string.Format("{0} / {1}", s, oConv.ConversionFactor);
            if (oConv.NonLinearFactor != 0D)
                s = string.Format("({0}) + {1}", s, oConv.NonLinearFactor);
            if (oConv.Reciprocal)
                s = "1 / (" + s + ")";
            return s;
        }

        private static double ConvertToSIFrom(double dFldValue, Conversion oConv)
        {
            var dblValue = dFldValue;
            if ((oConv == null))
                return dblValue;
            if ((oConv.FieldUnit.Code == oConv.SIUnit.Code))
                return dblValue;

            // The reciprocal is taken first because FromSITo takes it last; factor 2,
            // NonLinearFactor 10 and field 12 give (12 - 10) * 2 = 4.
            if (oConv.Reciprocal)
                dblValue = 1 / dblValue;
            return (dblValue - oConv.NonLinearFactor) * oConv.ConversionFactor;
        }

        public static string FormulaToSIFrom(Conversion oConv)
        {
            string s = "{0}";
            if ((oConv == null))
                return s;
            if ((oConv.FieldUnit.Code == oConv.SIUnit.Code))
                return s;

            if (oConv.Reciprocal)
                s = "1 / (" + s + ")";
            // The reciprocal wrap comes first here, so factor 2 with NonLinearFactor 10 gives "(1
            // / ({0}) - 10) * 2" when Reciprocal is set and "({0} - 10) * 2" otherwise.
            if (oConv.NonLinearFactor != 0D)
                s = string.Format("({0} - {1}) * {2}", s, oConv.NonLinearFactor, oConv.ConversionFactor);
            else
                s = string.Format("({0}) * {1}", s, oConv.ConversionFactor);
            return s;
        }
    }
}
