/*
 * Builds SQL text fragments for SQLite. Most calls are forwarded to the Access formatter helper,
 * with overrides for DateTime constants and for the IsNullOrEmpty, StartsWith and EndsWith
 * functions. All members are static and hold no state, so they can be called in any order.
 */
using DevExpress.Data.Db;
using DevExpress.Data.Filtering;
using DevExpress.Xpo.DB.Helpers;
using System;
using System.Globalization;

namespace SOLVEREX.Libraries.PlotAnythingCommon
{
    internal static class SQLiteFormatter
    {
        public static string FormatColumn(string columnName)
        {
            return AccessFormatterHelper.FormatColumn(columnName);
        }
        public static string FormatColumn(string columnName, string tableAlias)
        {
            return AccessFormatterHelper.FormatColumn(columnName, tableAlias);
        }
        /// <summary>
        /// Literal emitted for a SQL null.
        /// </summary>
        public const string NullString = "null";
        public static string FormatInsertDefaultValues(string tableName)
        {
            return AccessFormatterHelper.FormatInsertDefaultValues(tableName);
        }
        public static string FormatInsert(string tableName, string fields, string values)
        {
            return AccessFormatterHelper.FormatInsert(tableName, fields, values);
        }
        public static string FormatUpdate(string tableName, string sets, string whereClause)
        {
            return AccessFormatterHelper.FormatUpdate(tableName, sets, whereClause);
        }
        public static string FormatDelete(string tableName, string whereClause)
        {
            return AccessFormatterHelper.FormatDelete(tableName, whereClause);
        }
        public static string FormatFunction(FunctionOperatorType operatorType, params string[] operands)
        {
            return AccessFormatterHelper.FormatFunction(operatorType, operands);
        }
        public static string FormatConstant(object value)
        {
            // Only DateTime is handled here; because value.GetType() is called first, a null value
            // throws before it reaches the helper.
            switch (DevExpress.Utils.DXTypeExtensions.GetTypeCode(value.GetType()))
            {
                case TypeCode.DateTime:
                    DateTime dt = (DateTime)value;
                    // Zero-padded, invariant-culture fields in largest-to-smallest order, so
                    // comparing the quoted text orders values by time.
                    return "'" + dt.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) + "'";
            }

            return AccessFormatterHelper.FormatConstant(value);
        }
        public static string FormatFunction(ProcessParameter processParameter, FunctionOperatorType operatorType, params object[] operands)
        {
            string result = string.Empty;
            switch (operatorType)
            {
                case FunctionOperatorType.IsNullOrEmpty: 
                    // The operand is emitted twice, e.g. col gives (col is null or length(col) =
                    // 0).
                    return string.Format(CultureInfo.InvariantCulture, "({0} is null or length({0}) = 0)", operands[0]);
                case FunctionOperatorType.StartsWith:
                    // The pattern must be a constant OperandValue; the cast throws for any other
                    // operand kind.
                    OperandValue startsString = (OperandValue)operands[1];
                    // The escaped value gets a trailing %, e.g. "a_b" gives name like 'a\_b%'
                    // escape '\'.
                    result = string.Format(CultureInfo.InvariantCulture, "{0} like '{1}%' escape '\\'", operands[0], EscapeLikeValue(Convert.ToString(startsString.Value, CultureInfo.InvariantCulture)));
                    break;
                case FunctionOperatorType.EndsWith:
                    OperandValue endString = (OperandValue)operands[1];
                    // Mirrors StartsWith, with the % placed in front of the escaped value.
                    result = string.Format(CultureInfo.InvariantCulture, "{0} like '%{1}' escape '\\'", operands[0], EscapeLikeValue(Convert.ToString(endString.Value, CultureInfo.InvariantCulture)));
                    break;
                default:
                    result = AccessFormatterHelper.FormatFunction(processParameter, operatorType, operands);
                    break;
            }

            return result;
        }
        private static string EscapeLikeValue(string value)
        {
            // The order matters: backslashes are doubled before \ is added as the escape prefix
            // for % and _, or the new prefixes would be doubled too; e.g. 50%_x' becomes
            // 50\%\_x''.
            return value.Replace("'", "''").Replace("\\", "\\\\").Replace("%", "\\%").Replace("_", "\\_");
        }
        public static string FormatBinary(BinaryOperatorType operatorType, string leftOperand, string rightOperand)
        {
            return AccessFormatterHelper.FormatBinary(operatorType, leftOperand, rightOperand);
        }
        public static string FormatConstraint(string constraintName)
        {
            return AccessFormatterHelper.FormatConstraint(constraintName);
        }
    }
}
