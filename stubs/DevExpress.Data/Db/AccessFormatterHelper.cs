// Stand-in for DevExpress.Data.Db.AccessFormatterHelper (DevExpress.Data): static SQL text for
// names, constants, operators and functions. It writes the SQL that Access and SQLite both read;
// where they differ it writes SQLite's form (the program's only caller builds SQLite queries).
// A FormatFunction that has no SQL form for a function returns null.
using System;
using System.Globalization;
using System.Linq;
using DevExpress.Data.Filtering;
using DevExpress.Xpo.DB.Helpers;

namespace DevExpress.Data.Db
{
    public static class AccessFormatterHelper
    {
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        public static string FormatTable(string tableName) => "[" + tableName + "]";
        public static string FormatColumn(string columnName) => "[" + columnName + "]";
        public static string FormatColumn(string columnName, string tableAlias) => tableAlias + ".[" + columnName + "]";
        public static string FormatConstraint(string constraintName) => "[" + constraintName + "]";
        public static string FormatInsertDefaultValues(string tableName) => "insert into " + FormatTable(tableName) + " default values";
        public static string FormatInsert(string tableName, string fields, string values) => "insert into " + FormatTable(tableName) + "(" + fields + ") values(" + values + ")";
        public static string FormatUpdate(string tableName, string sets, string whereClause) => "update " + FormatTable(tableName) + " set " + sets + " where " + whereClause;
        public static string FormatDelete(string tableName, string whereClause) => "delete from " + FormatTable(tableName) + " where " + whereClause;

        public static string FormatConstant(object value)
        {
            switch (value)
            {
                case null: return "null";
                case DBNull _: return "null";
                case string s: return "'" + s.Replace("'", "''") + "'";
                case char c: return "'" + (c == '\'' ? "''" : c.ToString()) + "'";
                case bool b: return b ? "1" : "0";
                // Access SQL writes date constants between # signs; this stub writes them as
                // SQLite's quoted text.
                case DateTime d: return "'" + d.ToString("yyyy-MM-dd HH:mm:ss", Inv) + "'";
                case Guid g: return "'" + g + "'";
                case byte[] bytes: return "X'" + string.Concat(bytes.Select(x => x.ToString("X2"))) + "'";
                case Enum e: return Convert.ToInt64(e, Inv).ToString(Inv);
                case float f: return f.ToString("R", Inv);
                case double d: return d.ToString("R", Inv);
                case IFormattable n when n is sbyte || n is byte || n is short || n is ushort || n is int || n is uint || n is long || n is ulong || n is decimal:
                    return n.ToString(null, Inv);
                case IFormattable other: return FormatConstant(other.ToString(null, Inv));
                default: return FormatConstant(value.ToString());
            }
        }

        public static string FormatBinary(BinaryOperatorType operatorType, string leftOperand, string rightOperand)
        {
            // A comparison with the null constant tests for null, as the criteria language means it.
            if (rightOperand == "null" && (operatorType == BinaryOperatorType.Equal || operatorType == BinaryOperatorType.NotEqual))
                return "(" + leftOperand + (operatorType == BinaryOperatorType.Equal ? " is null)" : " is not null)");
            string op;
            switch (operatorType)
            {
                case BinaryOperatorType.Equal: op = "="; break;
                case BinaryOperatorType.NotEqual: op = "<>"; break;
                case BinaryOperatorType.Greater: op = ">"; break;
                case BinaryOperatorType.Less: op = "<"; break;
                case BinaryOperatorType.LessOrEqual: op = "<="; break;
                case BinaryOperatorType.GreaterOrEqual: op = ">="; break;
                case BinaryOperatorType.Like: op = "like"; break;
                case BinaryOperatorType.BitwiseAnd: op = "&"; break;
                case BinaryOperatorType.BitwiseOr: op = "|"; break;
                case BinaryOperatorType.BitwiseXor: return "((" + leftOperand + " | " + rightOperand + ") - (" + leftOperand + " & " + rightOperand + "))";
                case BinaryOperatorType.Divide: op = "/"; break;
                // Access SQL spells the remainder operator Mod; the % written here is SQLite's
                // form.
                case BinaryOperatorType.Modulo: op = "%"; break;
                case BinaryOperatorType.Multiply: op = "*"; break;
                case BinaryOperatorType.Plus: op = "+"; break;
                case BinaryOperatorType.Minus: op = "-"; break;
                default: throw new NotSupportedException(operatorType.ToString());
            }
            return "(" + leftOperand + " " + op + " " + rightOperand + ")";
        }

        /// <summary>Functions that need their operands unformatted: the like patterns built from a constant.</summary>
        public static string FormatFunction(ProcessParameter processParameter, FunctionOperatorType operatorType, params object[] operands)
        {
            string pattern;
            switch (operatorType)
            {
                case FunctionOperatorType.Contains: pattern = "%{0}%"; break;
                case FunctionOperatorType.StartsWith: pattern = "{0}%"; break;
                case FunctionOperatorType.EndsWith: pattern = "%{0}"; break;
                default: return null;
            }
            if (operands.Length != 2 || !(operands[1] is OperandValue value) || value.Value == null) return null;
            string text = string.Format(Inv, pattern, Convert.ToString(value.Value, Inv));
            return "(" + processParameter(operands[0]) + " like " + FormatConstant(text) + ")";
        }

        /// <summary>Functions over operands that are already SQL text.</summary>
        public static string FormatFunction(FunctionOperatorType operatorType, params string[] operands)
        {
            string Args() => string.Join(", ", operands);
            switch (operatorType)
            {
                case FunctionOperatorType.IsNull:
                    return operands.Length == 1 ? "(" + operands[0] + " is null)" : "coalesce(" + Args() + ")";
                case FunctionOperatorType.IsNullOrEmpty: return "(" + operands[0] + " is null or length(" + operands[0] + ") = 0)";
                case FunctionOperatorType.Iif:
                    {
                        if (operands.Length < 3 || operands.Length % 2 == 0) return null;
                        string sql = "case";
                        for (int i = 0; i + 1 < operands.Length; i += 2) sql += " when " + operands[i] + " then " + operands[i + 1];
                        return sql + " else " + operands[operands.Length - 1] + " end";
                    }
                case FunctionOperatorType.Contains: return "(" + operands[0] + " like '%' || " + operands[1] + " || '%')";
                case FunctionOperatorType.StartsWith: return "(" + operands[0] + " like " + operands[1] + " || '%')";
                case FunctionOperatorType.EndsWith: return "(" + operands[0] + " like '%' || " + operands[1] + ")";
                // Access SQL spells concatenation, length and substring as &, Len and Mid; this
                // stub writes SQLite's ||, length and substr, which Access does not read.
                case FunctionOperatorType.Concat: return "(" + string.Join(" || ", operands) + ")";
                case FunctionOperatorType.Len: return "length(" + Args() + ")";
                case FunctionOperatorType.Substring:
                    return "substr(" + operands[0] + ", (" + operands[1] + ") + 1" + (operands.Length > 2 ? ", " + operands[2] : "") + ")";
                case FunctionOperatorType.CharIndex: return "(instr(" + operands[1] + ", " + operands[0] + ") - 1)";
                case FunctionOperatorType.Trim:
                case FunctionOperatorType.Upper:
                case FunctionOperatorType.Lower:
                case FunctionOperatorType.Replace:
                case FunctionOperatorType.Abs:
                case FunctionOperatorType.Round:
                    return operatorType.ToString().ToLowerInvariant() + "(" + Args() + ")";
                case FunctionOperatorType.ToStr: return "cast(" + operands[0] + " as text)";
                case FunctionOperatorType.ToInt:
                case FunctionOperatorType.ToLong: return "cast(" + operands[0] + " as integer)";
                case FunctionOperatorType.ToDouble:
                case FunctionOperatorType.ToDecimal: return "cast(" + operands[0] + " as real)";
                default: return null;
            }
        }
    }
}
