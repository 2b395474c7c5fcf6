// Stand-in for DevExpress.Data.Filtering.Helpers.ExpressionEvaluator (DevExpress.Data): evaluates a
// criteria against one row object, read through property descriptors. Views use Fit(row) to apply
// their active filter to the rows in memory. Text comparisons by Like/Contains/StartsWith/EndsWith
// ignore case, as SQL's LIKE does; a comparison with null is false (null = null is true).
using System;
using System.ComponentModel;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;

namespace DevExpress.Data.Filtering.Helpers
{
    public class ExpressionEvaluator : ICriteriaVisitor<object>
    {
        readonly PropertyDescriptorCollection _properties;
        readonly CriteriaOperator _criteria;
        object _row;
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        public ExpressionEvaluator(PropertyDescriptorCollection properties, CriteriaOperator criteria)
        {
            _properties = properties;
            _criteria = criteria;
        }

        public object Evaluate(object row)
        {
            _row = row;
            return Eval(_criteria);
        }

        /// <summary>True when the row passes the criteria; a null criteria lets every row pass.</summary>
        public bool Fit(object row) => ReferenceEquals(_criteria, null) || IsTrue(Evaluate(row));

        object Eval(CriteriaOperator op) => ReferenceEquals(op, null) ? null : op.Accept(this);
        static bool IsTrue(object v) => v is bool b && b;
        static bool IsNull(object v) => v == null || v is DBNull;
        static bool IsNumeric(object v) => CriteriaWriter.IsNumber(v);

        public object Visit(OperandProperty theOperand)
        {
            var pd = _properties?.Find(theOperand.PropertyName, true)
                ?? throw new InvalidOperationException("The row has no field '" + theOperand.PropertyName + "'.");
            var v = pd.GetValue(_row);
            return v is DBNull ? null : v;
        }

        public object Visit(OperandValue theOperand) => theOperand.Value;

        public object Visit(GroupOperator theOperator) => theOperator.OperatorType == GroupOperatorType.And
            ? theOperator.Operands.All(x => IsTrue(Eval(x)))
            : theOperator.Operands.Any(x => IsTrue(Eval(x)));

        public object Visit(UnaryOperator theOperator)
        {
            var v = Eval(theOperator.Operand);
            switch (theOperator.OperatorType)
            {
                case UnaryOperatorType.Not: return !IsTrue(v);
                case UnaryOperatorType.IsNull: return IsNull(v);
                case UnaryOperatorType.Plus: return v;
                case UnaryOperatorType.Minus: return IsNull(v) ? null : Arithmetic(BinaryOperatorType.Minus, 0, v);
                default: return IsNull(v) ? null : (object)~Convert.ToInt64(v, Inv);
            }
        }

        public object Visit(InOperator theOperator)
        {
            var left = Eval(theOperator.LeftOperand);
            return theOperator.Operands.Any(x => Compare(left, Eval(x)) == 0);
        }

        public object Visit(BetweenOperator theOperator)
        {
            var v = Eval(theOperator.TestExpression);
            int? low = Compare(v, Eval(theOperator.BeginExpression)), high = Compare(v, Eval(theOperator.EndExpression));
            return low >= 0 && high <= 0;
        }

        public object Visit(BinaryOperator theOperator)
        {
            var l = Eval(theOperator.LeftOperand);
            var r = Eval(theOperator.RightOperand);
            switch (theOperator.OperatorType)
            {
                case BinaryOperatorType.Equal: return IsNull(l) && IsNull(r) || Compare(l, r) == 0;
                case BinaryOperatorType.NotEqual: return !(IsNull(l) && IsNull(r) || Compare(l, r) == 0);
                case BinaryOperatorType.Greater: return Compare(l, r) > 0;
                case BinaryOperatorType.Less: return Compare(l, r) < 0;
                case BinaryOperatorType.GreaterOrEqual: return Compare(l, r) >= 0;
                case BinaryOperatorType.LessOrEqual: return Compare(l, r) <= 0;
                case BinaryOperatorType.Like: return !IsNull(l) && !IsNull(r) && Like(ToText(l), ToText(r));
                default: return IsNull(l) || IsNull(r) ? null : Arithmetic(theOperator.OperatorType, l, r);
            }
        }

        static bool Like(string text, string pattern)
        {
            string regex = "^" + Regex.Escape(pattern).Replace("%", ".*").Replace("_", ".") + "$";
            return Regex.IsMatch(text, regex, RegexOptions.IgnoreCase | RegexOptions.Singleline);
        }

        static string ToText(object v) => Convert.ToString(v, Inv);

        /// <summary>Compares two values, converting the right one to the left one's type; null when either is null.</summary>
        static int? Compare(object l, object r)
        {
            if (IsNull(l) || IsNull(r)) return null;
            if (IsNumeric(l) && IsNumeric(r))
                return l is decimal || r is decimal ? Convert.ToDecimal(l, Inv).CompareTo(Convert.ToDecimal(r, Inv)) : Convert.ToDouble(l, Inv).CompareTo(Convert.ToDouble(r, Inv));
            if (l is string ls && r is string rs) return string.CompareOrdinal(ls, rs);
            try
            {
                object rc = l.GetType().IsEnum ? Enum.ToObject(l.GetType(), IsNumeric(r) ? r : Enum.Parse(l.GetType(), ToText(r), true))
                    : Convert.ChangeType(r, l.GetType(), Inv);
                return l is IComparable c ? c.CompareTo(rc) : (Equals(l, rc) ? 0 : (int?)null);
            }
            catch (Exception ex) when (ex is InvalidCastException || ex is FormatException || ex is OverflowException || ex is ArgumentException)
            {
                return string.CompareOrdinal(ToText(l), ToText(r));
            }
        }

        static object Arithmetic(BinaryOperatorType type, object l, object r)
        {
            if (type == BinaryOperatorType.Plus && (l is string || r is string)) return ToText(l) + ToText(r);
            bool integral = !(l is float || l is double || l is decimal || r is float || r is double || r is decimal);
            if (integral)
            {
                long a = Convert.ToInt64(l, Inv), b = Convert.ToInt64(r, Inv);
                switch (type)
                {
                    case BinaryOperatorType.BitwiseAnd: return a & b;
                    case BinaryOperatorType.BitwiseOr: return a | b;
                    case BinaryOperatorType.BitwiseXor: return a ^ b;
                    case BinaryOperatorType.Plus: return a + b;
                    case BinaryOperatorType.Minus: return a - b;
                    case BinaryOperatorType.Multiply: return a * b;
                    case BinaryOperatorType.Modulo: return b == 0 ? null : (object)(a % b);
                }
            }
            if (l is decimal || r is decimal)
            {
                decimal a = Convert.ToDecimal(l, Inv), b = Convert.ToDecimal(r, Inv);
                switch (type)
                {
                    case BinaryOperatorType.Plus: return a + b;
                    case BinaryOperatorType.Minus: return a - b;
                    case BinaryOperatorType.Multiply: return a * b;
                    case BinaryOperatorType.Divide: return b == 0 ? null : (object)(a / b);
                    case BinaryOperatorType.Modulo: return b == 0 ? null : (object)(a % b);
                }
            }
            double x = Convert.ToDouble(l, Inv), y = Convert.ToDouble(r, Inv);
            switch (type)
            {
                case BinaryOperatorType.Plus: return x + y;
                case BinaryOperatorType.Minus: return x - y;
                case BinaryOperatorType.Multiply: return x * y;
                case BinaryOperatorType.Divide: return x / y;
                case BinaryOperatorType.Modulo: return x % y;
            }
            throw new NotSupportedException("Operator " + type + " needs whole numbers.");
        }

        public object Visit(FunctionOperator theOperator)
        {
            var a = theOperator.Operands.Select(Eval).ToArray();
            string Text(int i) => IsNull(a[i]) ? null : ToText(a[i]);
            switch (theOperator.OperatorType)
            {
                case FunctionOperatorType.Iif:
                    for (int i = 0; i + 1 < a.Length; i += 2) if (IsTrue(a[i])) return a[i + 1];
                    return a.Length % 2 == 1 ? a[a.Length - 1] : null;
                case FunctionOperatorType.IsNull: return a.Length == 1 ? IsNull(a[0]) : (IsNull(a[0]) ? a[1] : a[0]);
                case FunctionOperatorType.IsNullOrEmpty: return string.IsNullOrEmpty(Text(0));
                case FunctionOperatorType.Contains: return Text(0) != null && Text(1) != null && Text(0).IndexOf(Text(1), StringComparison.OrdinalIgnoreCase) >= 0;
                case FunctionOperatorType.StartsWith: return Text(0) != null && Text(1) != null && Text(0).StartsWith(Text(1), StringComparison.OrdinalIgnoreCase);
                case FunctionOperatorType.EndsWith: return Text(0) != null && Text(1) != null && Text(0).EndsWith(Text(1), StringComparison.OrdinalIgnoreCase);
                case FunctionOperatorType.Concat: return string.Concat(a.Select(x => IsNull(x) ? "" : ToText(x)));
                case FunctionOperatorType.ToStr: return Text(0);
            }
            if (a.Any(IsNull)) return null;
            switch (theOperator.OperatorType)
            {
                case FunctionOperatorType.Trim: return Text(0).Trim();
                case FunctionOperatorType.Len: return Text(0).Length;
                case FunctionOperatorType.Upper: return Text(0).ToUpperInvariant();
                case FunctionOperatorType.Lower: return Text(0).ToLowerInvariant();
                case FunctionOperatorType.Substring:
                    {
                        string t = Text(0);
                        int from = Math.Min(Convert.ToInt32(a[1], Inv), t.Length);
                        return a.Length > 2 ? t.Substring(from, Math.Min(Convert.ToInt32(a[2], Inv), t.Length - from)) : t.Substring(from);
                    }
                case FunctionOperatorType.Replace: return Text(0).Replace(Text(1), Text(2));
                case FunctionOperatorType.CharIndex: return Text(1).IndexOf(Text(0), StringComparison.Ordinal);
                case FunctionOperatorType.Abs: return a[0] is decimal m ? Math.Abs(m) : (object)Math.Abs(Convert.ToDouble(a[0], Inv));
                case FunctionOperatorType.Round: return Math.Round(Convert.ToDouble(a[0], Inv), a.Length > 1 ? Convert.ToInt32(a[1], Inv) : 0);
                case FunctionOperatorType.ToInt: return Convert.ToInt32(a[0], Inv);
                case FunctionOperatorType.ToLong: return Convert.ToInt64(a[0], Inv);
                case FunctionOperatorType.ToDouble: return Convert.ToDouble(a[0], Inv);
                case FunctionOperatorType.ToDecimal: return Convert.ToDecimal(a[0], Inv);
            }
            // Any function type not listed above, such as the date functions GetYear or AddDays,
            // throws NotSupportedException in this stub, while the DevExpress evaluator computes
            // them.
            throw new NotSupportedException("Function " + theOperator.OperatorType + " is not supported.");
        }
    }
}
