// Stand-in for DevExpress.Data.Filtering.Helpers (DevExpress.Data): reads and writes the filter
// criteria language. Properties [Name], constants 'text' ('' for a quote), 12, 1.5, 2.5m, 3L,
// #2024-01-31#, {guid}, True/False/null; operators Or/||, And/&&, Not/!, = == <> != < > <= >=,
// Like, Is [Not] Null, [Not] In (...), [Not] Between(a, b), & | ^, + -, * / %, unary - + ~;
// functions Name(args) named as FunctionOperatorType.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;

namespace DevExpress.Data.Filtering.Helpers
{
    internal sealed class CriteriaParser
    {
        enum Tok { End, Ident, Prop, Value, Sym }
        /// <summary>
        /// ? is not among these symbols, so a ? placeholder raises an unexpected character error;
        /// DevExpress reads it as a parameter filled from the values passed to Parse.
        /// </summary>
        static readonly string[] Symbols = { "<=", ">=", "<>", "!=", "==", "&&", "||", "=", "<", ">", "!", "+", "-", "*", "/", "%", "&", "|", "^", "~", "(", ")", "," };
        readonly string s;
        int pos, start;
        Tok kind;
        string text;
        object value;

        CriteriaParser(string text) { s = text; }

        public static CriteriaOperator Parse(string text)
        {
            if (string.IsNullOrWhiteSpace(text)) return null;
            var p = new CriteriaParser(text);
            p.Next();
            var result = p.ParseOr();
            if (p.kind != Tok.End) throw p.Error("unexpected '" + p.text + "'");
            return result;
        }

        CriteriaParserException Error(string message) => new CriteriaParserException(message, start);
        bool Is(string word) => kind == Tok.Ident && string.Equals(text, word, StringComparison.OrdinalIgnoreCase);
        bool IsSym(string sym) => kind == Tok.Sym && text == sym;
        void Expect(bool ok, string what) { if (!ok) throw Error("expected " + what + " instead of '" + text + "'"); Next(); }

        void Next()
        {
            while (pos < s.Length && char.IsWhiteSpace(s[pos])) pos++;
            start = pos;
            value = null;
            if (pos >= s.Length) { kind = Tok.End; text = "end of text"; return; }
            char c = s[pos];
            // A [ opens only a plain property name, read up to the next ]. DevExpress also reads
            // collection forms such as [Orders][[Qty] > 1].Count(), which this stub fails on.
            if (c == '[' || c == '#' || c == '{')
            {
                int end = s.IndexOf(c == '[' ? ']' : c == '#' ? '#' : '}', pos + 1);
                if (end < 0) throw Error("unclosed '" + c + "'");
                text = s.Substring(pos + 1, end - pos - 1);
                pos = end + 1;
                kind = c == '[' ? Tok.Prop : Tok.Value;
                try
                {
                    if (c == '#') value = DateTime.Parse(text, CultureInfo.InvariantCulture);
                    else if (c == '{') value = new Guid(text);
                }
                catch (FormatException) { throw Error("bad constant '" + text + "'"); }
                return;
            }
            if (c == '\'')
            {
                var sb = new StringBuilder();
                for (pos++; ; pos++)
                {
                    if (pos >= s.Length) throw Error("unclosed string");
                    if (s[pos] == '\'')
                    {
                        if (pos + 1 < s.Length && s[pos + 1] == '\'') { sb.Append('\''); pos++; continue; }
                        pos++;
                        break;
                    }
                    sb.Append(s[pos]);
                }
                kind = Tok.Value; value = sb.ToString(); text = s.Substring(start, pos - start);
                return;
            }
            if (char.IsDigit(c) || (c == '.' && pos + 1 < s.Length && char.IsDigit(s[pos + 1]))) { ReadNumber(); return; }
            if (char.IsLetter(c) || c == '_')
            {
                while (pos < s.Length && (char.IsLetterOrDigit(s[pos]) || s[pos] == '_' || s[pos] == '.')) pos++;
                kind = Tok.Ident; text = s.Substring(start, pos - start);
                return;
            }
            foreach (var sym in Symbols)
                if (string.CompareOrdinal(s, pos, sym, 0, sym.Length) == 0) { kind = Tok.Sym; text = sym; pos += sym.Length; return; }
            throw Error("unexpected character '" + c + "'");
        }

        void ReadNumber()
        {
            bool real = false;
            while (pos < s.Length && char.IsDigit(s[pos])) pos++;
            if (pos < s.Length && s[pos] == '.') { real = true; pos++; while (pos < s.Length && char.IsDigit(s[pos])) pos++; }
            if (pos < s.Length && (s[pos] == 'e' || s[pos] == 'E') && pos + 1 < s.Length
                && (char.IsDigit(s[pos + 1]) || ((s[pos + 1] == '+' || s[pos + 1] == '-') && pos + 2 < s.Length && char.IsDigit(s[pos + 2]))))
            {
                real = true; pos += 2;
                while (pos < s.Length && char.IsDigit(s[pos])) pos++;
            }
            string digits = s.Substring(start, pos - start);
            char suffix = pos < s.Length ? char.ToLowerInvariant(s[pos]) : '\0';
            if ("mfdl".IndexOf(suffix) >= 0 && suffix != '\0' && !(pos + 1 < s.Length && char.IsLetterOrDigit(s[pos + 1]))) pos++;
            else suffix = '\0';
            var inv = CultureInfo.InvariantCulture;
            const NumberStyles style = NumberStyles.Float;
            try
            {
                switch (suffix)
                {
                    case 'm': value = decimal.Parse(digits, style, inv); break;
                    case 'f': value = float.Parse(digits, style, inv); break;
                    case 'd': value = double.Parse(digits, style, inv); break;
                    case 'l': value = long.Parse(digits, inv); break;
                    default:
                        if (real) value = double.Parse(digits, style, inv);
                        else if (int.TryParse(digits, NumberStyles.None, inv, out int i)) value = i;
                        else if (long.TryParse(digits, NumberStyles.None, inv, out long l)) value = l;
                        else value = decimal.Parse(digits, inv);
                        break;
                }
            }
            catch (Exception ex) when (ex is FormatException || ex is OverflowException) { throw Error("bad number '" + digits + "'"); }
            kind = Tok.Value; text = s.Substring(start, pos - start);
        }

        CriteriaOperator ParseOr() => ParseGroup(GroupOperatorType.Or, "Or", "||", ParseAnd);
        CriteriaOperator ParseAnd() => ParseGroup(GroupOperatorType.And, "And", "&&", ParseNot);

        CriteriaOperator ParseGroup(GroupOperatorType type, string word, string sym, Func<CriteriaOperator> operand)
        {
            var first = operand();
            List<CriteriaOperator> list = null;
            while (Is(word) || IsSym(sym))
            {
                Next();
                (list ??= new List<CriteriaOperator> { first }).Add(operand());
            }
            return list == null ? first : new GroupOperator(type, list);
        }

        CriteriaOperator ParseNot()
        {
            if (!Is("Not") && !IsSym("!")) return ParseComparison();
            Next();
            return new UnaryOperator(UnaryOperatorType.Not, ParseNot());
        }

        CriteriaOperator ParseComparison()
        {
            var left = ParseBinary(0);
            if (Is("Is"))
            {
                Next();
                bool isNot = Is("Not");
                if (isNot) Next();
                Expect(Is("Null"), "Null");
                var isNull = new UnaryOperator(UnaryOperatorType.IsNull, left);
                return isNot ? new UnaryOperator(UnaryOperatorType.Not, isNull) : isNull;
            }
            bool not = Is("Not");
            if (not) Next();
            CriteriaOperator result;
            if (Is("Like")) { Next(); result = new BinaryOperator(left, ParseBinary(0), BinaryOperatorType.Like); }
            else if (Is("In")) { Next(); Expect(IsSym("("), "'('"); result = new InOperator(left, ParseList()); }
            else if (Is("Between"))
            {
                Next(); Expect(IsSym("("), "'('");
                var begin = ParseOr(); Expect(IsSym(","), "','");
                var end = ParseOr(); Expect(IsSym(")"), "')'");
                result = new BetweenOperator(left, begin, end);
            }
            else if (!not && kind == Tok.Sym && Comparisons.TryGetValue(text, out var type)) { Next(); result = new BinaryOperator(left, ParseBinary(0), type); }
            else if (not) throw Error("expected Like, In or Between after Not");
            else return left;
            return not ? new UnaryOperator(UnaryOperatorType.Not, result) : result;
        }

        static readonly Dictionary<string, BinaryOperatorType> Comparisons = new Dictionary<string, BinaryOperatorType>
        {
            ["="] = BinaryOperatorType.Equal, ["=="] = BinaryOperatorType.Equal, ["<>"] = BinaryOperatorType.NotEqual,
            ["!="] = BinaryOperatorType.NotEqual, ["<"] = BinaryOperatorType.Less, [">"] = BinaryOperatorType.Greater,
            ["<="] = BinaryOperatorType.LessOrEqual, [">="] = BinaryOperatorType.GreaterOrEqual,
        };

        // Binary levels from loosest: bitwise, additive, multiplicative.
        static readonly Dictionary<string, BinaryOperatorType>[] Levels =
        {
            new Dictionary<string, BinaryOperatorType> { ["&"] = BinaryOperatorType.BitwiseAnd, ["|"] = BinaryOperatorType.BitwiseOr, ["^"] = BinaryOperatorType.BitwiseXor },
            new Dictionary<string, BinaryOperatorType> { ["+"] = BinaryOperatorType.Plus, ["-"] = BinaryOperatorType.Minus },
            new Dictionary<string, BinaryOperatorType> { ["*"] = BinaryOperatorType.Multiply, ["/"] = BinaryOperatorType.Divide, ["%"] = BinaryOperatorType.Modulo },
        };

        CriteriaOperator ParseBinary(int level)
        {
            if (level == Levels.Length) return ParseUnary();
            var left = ParseBinary(level + 1);
            while (kind == Tok.Sym && Levels[level].TryGetValue(text, out var type))
            {
                Next();
                left = new BinaryOperator(left, ParseBinary(level + 1), type);
            }
            return left;
        }

        CriteriaOperator ParseUnary()
        {
            if (IsSym("-") || IsSym("+") || IsSym("~"))
            {
                string sym = text;
                Next();
                var operand = ParseUnary();
                if (sym == "-" && operand is OperandValue v && v.Value != null && CriteriaWriter.IsNumber(v.Value))
                    return new OperandValue(Negate(v.Value));
                return new UnaryOperator(sym == "-" ? UnaryOperatorType.Minus : sym == "+" ? UnaryOperatorType.Plus : UnaryOperatorType.BitwiseNot, operand);
            }
            return ParsePrimary();
        }

        static object Negate(object v) => v switch
        {
            int i => -i, long l => -l, float f => -f, double d => -d, decimal m => -m,
            _ => -Convert.ToDouble(v, CultureInfo.InvariantCulture),
        };

        CriteriaOperator ParsePrimary()
        {
            switch (kind)
            {
                case Tok.Prop: { var r = new OperandProperty(text); Next(); return r; }
                case Tok.Value: { var r = new OperandValue(value); Next(); return r; }
                case Tok.Sym when text == "(":
                    {
                        Next();
                        var r = ParseOr();
                        Expect(IsSym(")"), "')'");
                        return r;
                    }
                case Tok.Ident:
                    {
                        if (Is("True") || Is("False") || Is("Null"))
                        {
                            var r = new OperandValue(Is("Null") ? null : (object)Is("True"));
                            Next();
                            return r;
                        }
                        string name = text;
                        int at = start;
                        Next();
                        if (!IsSym("(")) return new OperandProperty(name);
                        // Any name outside this stub's enum throws here. DevExpress also accepts
                        // the names of registered custom functions and parses them as
                        // FunctionOperatorType.Custom.
                        if (!Enum.TryParse(name, true, out FunctionOperatorType type))
                            throw new CriteriaParserException("unknown function '" + name + "'", at);
                        Next();
                        return new FunctionOperator(type, ParseList());
                    }
            }
            throw Error("unexpected '" + text + "'");
        }

        // Reads "a, b, c)" after the opening parenthesis.
        List<CriteriaOperator> ParseList()
        {
            var list = new List<CriteriaOperator>();
            if (IsSym(")")) { Next(); return list; }
            while (true)
            {
                list.Add(ParseOr());
                if (IsSym(")")) { Next(); return list; }
                Expect(IsSym(","), "',' or ')'");
            }
        }
    }

    /// <summary>Writes a criteria in the language CriteriaParser reads, with parentheses only where needed.</summary>
    internal static class CriteriaWriter
    {
        public static string Write(CriteriaOperator op) => Write(op, 0);

        static string Write(CriteriaOperator op, int minPrecedence)
        {
            if (op is GroupOperator g && g.Operands.Count == 1) return Write(g.Operands[0], minPrecedence);
            string body = Body(op);
            return Precedence(op) < minPrecedence ? "(" + body + ")" : body;
        }

        static int Precedence(CriteriaOperator op)
        {
            switch (op)
            {
                case GroupOperator g: return g.OperatorType == GroupOperatorType.Or ? 1 : 2;
                case UnaryOperator u: return u.OperatorType == UnaryOperatorType.Not ? 3 : u.OperatorType == UnaryOperatorType.IsNull ? 4 : 8;
                case BinaryOperator b: return BinaryPrecedence(b.OperatorType);
                case InOperator _:
                case BetweenOperator _: return 4;
                default: return 9;
            }
        }

        static int BinaryPrecedence(BinaryOperatorType type)
        {
            switch (type)
            {
                case BinaryOperatorType.BitwiseAnd: case BinaryOperatorType.BitwiseOr: case BinaryOperatorType.BitwiseXor: return 5;
                case BinaryOperatorType.Plus: case BinaryOperatorType.Minus: return 6;
                case BinaryOperatorType.Multiply: case BinaryOperatorType.Divide: case BinaryOperatorType.Modulo: return 7;
                default: return 4;
            }
        }

        static readonly string[] BinarySymbols = { "=", "<>", ">", "<", "<=", ">=", "Like", "&", "|", "^", "/", "%", "*", "+", "-" };

        static string List(IEnumerable<CriteriaOperator> items) => string.Join(", ", items.Select(x => Write(x, 1)));

        static string Body(CriteriaOperator op)
        {
            switch (op)
            {
                case null: return "null";
                case GroupOperator g:
                    return string.Join(g.OperatorType == GroupOperatorType.Or ? " Or " : " And ", g.Operands.Select(x => Write(x, Precedence(g) + 1)));
                case UnaryOperator u:
                    switch (u.OperatorType)
                    {
                        case UnaryOperatorType.Not: return "Not " + Write(u.Operand, 3);
                        case UnaryOperatorType.IsNull: return Write(u.Operand, 5) + " Is Null";
                        default: return (u.OperatorType == UnaryOperatorType.Minus ? "-" : u.OperatorType == UnaryOperatorType.Plus ? "+" : "~") + Write(u.Operand, 8);
                    }
                case BinaryOperator b:
                    {
                        int p = BinaryPrecedence(b.OperatorType);
                        return Write(b.LeftOperand, p == 4 ? 5 : p) + " " + BinarySymbols[(int)b.OperatorType] + " " + Write(b.RightOperand, p + 1);
                    }
                case InOperator i: return Write(i.LeftOperand, 5) + " In (" + List(i.Operands) + ")";
                case BetweenOperator bt: return Write(bt.TestExpression, 5) + " Between(" + Write(bt.BeginExpression, 1) + ", " + Write(bt.EndExpression, 1) + ")";
                case FunctionOperator f: return f.OperatorType + "(" + List(f.Operands) + ")";
                case OperandProperty p: return "[" + p.PropertyName + "]";
                case OperandValue v: return Constant(v.Value);
                default: throw new NotSupportedException(op.GetType().Name);
            }
        }

        public static bool IsNumber(object v) => v is int || v is long || v is short || v is byte || v is sbyte || v is ushort || v is uint || v is ulong || v is float || v is double || v is decimal;

        static string Constant(object v)
        {
            var inv = CultureInfo.InvariantCulture;
            switch (v)
            {
                case null: return "null";
                case DBNull _: return "null";
                case string str: return "'" + str.Replace("'", "''") + "'";
                case char c: return "'" + (c == '\'' ? "''" : c.ToString()) + "'";
                case bool b: return b ? "True" : "False";
                case DateTime d: return "#" + d.ToString(d.TimeOfDay == TimeSpan.Zero ? "yyyy-MM-dd" : "yyyy-MM-dd HH:mm:ss.FFFFFFF", inv) + "#";
                case Guid guid: return "{" + guid + "}";
                case Enum e: return Convert.ToInt64(e, inv).ToString(inv);
                case long l: return l.ToString(inv) + "L";
                case decimal m: return m.ToString(inv) + "m";
                case float f: return f.ToString("R", inv) + "f";
                case double d:
                    {
                        string r = d.ToString("R", inv);
                        return r.IndexOfAny(new[] { '.', 'E', 'N', 'I' }) >= 0 ? r : r + ".0";
                    }
                case IFormattable n when IsNumber(v): return n.ToString(null, inv);
                case IFormattable other: return Constant(other.ToString(null, inv));
                default: return Constant(v.ToString());
            }
        }
    }
}
