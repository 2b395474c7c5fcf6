// Stand-in for DevExpress.Xpo.DB.Helpers.BaseWhereGenerator (XPO): turns a criteria into the text
// of an SQL where clause by visiting its nodes. A subclass says how a property name is written
// (FormatOperandProperty) and may take over any Visit; Process dispatches through the
// ICriteriaVisitor<string> interface, so a subclass that re-implements it is called for every node.
using System;
using System.Linq;
using DevExpress.Data.Db;
using DevExpress.Data.Filtering;

namespace DevExpress.Xpo.DB.Helpers
{
    /// <summary>Formats one operand (a CriteriaOperator) as SQL text.</summary>
    public delegate string ProcessParameter(object operand);

    public abstract class BaseWhereGenerator : ICriteriaVisitor<string>
    {
        protected abstract string FormatOperandProperty(OperandProperty operand);

        /// <summary>The SQL text of the criteria; null for no criteria.</summary>
        public string Process(CriteriaOperator operand) => ReferenceEquals(operand, null) ? null : operand.Accept((ICriteriaVisitor<string>)this);

        public virtual string Visit(OperandProperty theOperand) => FormatOperandProperty(theOperand);

        public virtual string Visit(OperandValue theOperand) => AccessFormatterHelper.FormatConstant(theOperand.Value);

        public virtual string Visit(BinaryOperator theOperator) =>
            AccessFormatterHelper.FormatBinary(theOperator.OperatorType, Process(theOperator.LeftOperand), Process(theOperator.RightOperand));

        public virtual string Visit(UnaryOperator theOperator)
        {
            string operand = Process(theOperator.Operand);
            switch (theOperator.OperatorType)
            {
                case UnaryOperatorType.Not: return "not (" + operand + ")";
                case UnaryOperatorType.IsNull: return "(" + operand + " is null)";
                case UnaryOperatorType.Minus: return "(-" + operand + ")";
                case UnaryOperatorType.Plus: return "(+" + operand + ")";
                default: return "(~" + operand + ")";
            }
        }

        public virtual string Visit(GroupOperator theOperator)
        {
            var parts = theOperator.Operands.Select(Process).Where(x => !string.IsNullOrEmpty(x)).ToList();
            if (parts.Count == 0) return null;
            return parts.Count == 1 ? parts[0] : "(" + string.Join(theOperator.OperatorType == GroupOperatorType.And ? " and " : " or ", parts) + ")";
        }

        public virtual string Visit(InOperator theOperator)
        {
            if (theOperator.Operands.Count == 0) return "(1 = 0)";
            return "(" + Process(theOperator.LeftOperand) + " in (" + string.Join(", ", theOperator.Operands.Select(Process)) + "))";
        }

        public virtual string Visit(BetweenOperator theOperator) =>
            "(" + Process(theOperator.TestExpression) + " between " + Process(theOperator.BeginExpression) + " and " + Process(theOperator.EndExpression) + ")";

        public virtual string Visit(FunctionOperator theOperator) => VisitInternal(theOperator);

        /// <summary>The function as the formatter writes it, from its raw operands or from their SQL text.</summary>
        protected string VisitInternal(FunctionOperator theOperator)
        {
            var operands = theOperator.Operands.ToArray();
            string sql = AccessFormatterHelper.FormatFunction(x => Process((CriteriaOperator)x), theOperator.OperatorType, operands)
                ?? AccessFormatterHelper.FormatFunction(theOperator.OperatorType, operands.Select(Process).ToArray());
            return sql ?? throw new NotSupportedException("The function " + theOperator.OperatorType + " has no SQL form.");
        }
    }
}
