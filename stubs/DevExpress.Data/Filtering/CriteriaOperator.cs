// Stand-in for DevExpress.Data.Filtering (DevExpress.Data): the filter criteria object model.
// A criteria is a tree of operators; CriteriaOperator.Parse / (CriteriaOperator)"text" reads the
// filter language ("[A] > 5 And StartsWith([B], 'x')") and ToString writes it back.
using System;
using System.Collections.Generic;
using DevExpress.Data.Filtering.Helpers;

namespace DevExpress.Data.Filtering
{
    /// <summary>
    /// DevExpress keeps the OperandProperty visit in IClientCriteriaVisitor&lt;T&gt;, next to
    /// aggregate and join operands; this stub puts it in ICriteriaVisitor&lt;T&gt; and has no
    /// aggregate or join operands at all.
    /// </summary>
    public interface ICriteriaVisitor<T>
    {
        T Visit(BetweenOperator theOperator);
        T Visit(BinaryOperator theOperator);
        T Visit(UnaryOperator theOperator);
        T Visit(InOperator theOperator);
        T Visit(GroupOperator theOperator);
        T Visit(OperandValue theOperand);
        T Visit(FunctionOperator theOperator);
        T Visit(OperandProperty theOperand);
    }

    /// <summary>
    /// Criteria in this stub compare by reference. DevExpress criteria compare by structure through
    /// Equals and GetHashCode and combine with the &amp;, | and ! operators, and this stub defines
    /// none of these.
    /// </summary>
    public abstract class CriteriaOperator
    {
        public abstract T Accept<T>(ICriteriaVisitor<T> visitor);

        /// <summary>Reads filter text; null or blank text gives null (no filter).</summary>
        public static CriteriaOperator Parse(string criteria) => CriteriaParser.Parse(criteria);

        public static explicit operator CriteriaOperator(string criteria) => Parse(criteria);

        public static string ToString(CriteriaOperator criteria) => criteria?.ToString() ?? string.Empty;

        public override string ToString() => CriteriaWriter.Write(this);
    }

    public class CriteriaOperatorCollection : List<CriteriaOperator> { }

    public class CriteriaParserException : Exception
    {
        public CriteriaParserException(string message, int position) : base(message + " (at position " + position + ")") { }
    }

    public enum BinaryOperatorType { Equal, NotEqual, Greater, Less, LessOrEqual, GreaterOrEqual, Like, BitwiseAnd, BitwiseOr, BitwiseXor, Divide, Modulo, Multiply, Plus, Minus }
    public enum UnaryOperatorType { BitwiseNot, Plus, Minus, Not, IsNull }
    public enum GroupOperatorType { And, Or }
    /// <summary>
    /// Holds only these functions, while DevExpress's FunctionOperatorType has many more (date
    /// functions, Custom and others), so the numeric values of shared names need not match.
    /// </summary>
    public enum FunctionOperatorType
    {
        Iif, IsNull, IsNullOrEmpty, Trim, Len, Substring, Upper, Lower, Concat, Replace, CharIndex,
        Contains, StartsWith, EndsWith, Abs, Round, ToStr, ToInt, ToLong, ToDouble, ToDecimal
    }

    public class OperandProperty : CriteriaOperator
    {
        public OperandProperty(string propertyName) { PropertyName = propertyName; }
        public string PropertyName { get; set; }
        public override T Accept<T>(ICriteriaVisitor<T> visitor) => visitor.Visit(this);
    }

    public class OperandValue : CriteriaOperator
    {
        public OperandValue(object value) { Value = value; }
        public object Value { get; set; }
        public override T Accept<T>(ICriteriaVisitor<T> visitor) => visitor.Visit(this);
    }

    public class BinaryOperator : CriteriaOperator
    {
        public BinaryOperator(CriteriaOperator leftOperand, CriteriaOperator rightOperand, BinaryOperatorType type)
        {
            LeftOperand = leftOperand; RightOperand = rightOperand; OperatorType = type;
        }
        public CriteriaOperator LeftOperand { get; set; }
        public CriteriaOperator RightOperand { get; set; }
        public BinaryOperatorType OperatorType { get; set; }
        public override T Accept<T>(ICriteriaVisitor<T> visitor) => visitor.Visit(this);
    }

    public class UnaryOperator : CriteriaOperator
    {
        public UnaryOperator(UnaryOperatorType type, CriteriaOperator operand) { OperatorType = type; Operand = operand; }
        public CriteriaOperator Operand { get; set; }
        public UnaryOperatorType OperatorType { get; set; }
        public override T Accept<T>(ICriteriaVisitor<T> visitor) => visitor.Visit(this);
    }

    public class GroupOperator : CriteriaOperator
    {
        public GroupOperator(GroupOperatorType type, IEnumerable<CriteriaOperator> operands)
        {
            OperatorType = type;
            foreach (var op in operands) if (!ReferenceEquals(op, null)) Operands.Add(op);
        }
        public GroupOperatorType OperatorType { get; set; }
        public CriteriaOperatorCollection Operands { get; } = new CriteriaOperatorCollection();
        public override T Accept<T>(ICriteriaVisitor<T> visitor) => visitor.Visit(this);
    }

    public class InOperator : CriteriaOperator
    {
        public InOperator(CriteriaOperator leftOperand, IEnumerable<CriteriaOperator> operands)
        {
            LeftOperand = leftOperand; Operands.AddRange(operands);
        }
        public CriteriaOperator LeftOperand { get; set; }
        public CriteriaOperatorCollection Operands { get; } = new CriteriaOperatorCollection();
        public override T Accept<T>(ICriteriaVisitor<T> visitor) => visitor.Visit(this);
    }

    public class BetweenOperator : CriteriaOperator
    {
        public BetweenOperator(CriteriaOperator testExpression, CriteriaOperator beginExpression, CriteriaOperator endExpression)
        {
            TestExpression = testExpression; BeginExpression = beginExpression; EndExpression = endExpression;
        }
        public CriteriaOperator TestExpression { get; set; }
        public CriteriaOperator BeginExpression { get; set; }
        public CriteriaOperator EndExpression { get; set; }
        public override T Accept<T>(ICriteriaVisitor<T> visitor) => visitor.Visit(this);
    }

    public class FunctionOperator : CriteriaOperator
    {
        public FunctionOperator(FunctionOperatorType type, IEnumerable<CriteriaOperator> operands) { OperatorType = type; Operands.AddRange(operands); }
        public FunctionOperatorType OperatorType { get; set; }
        public CriteriaOperatorCollection Operands { get; } = new CriteriaOperatorCollection();
        public override T Accept<T>(ICriteriaVisitor<T> visitor) => visitor.Visit(this);
    }
}
