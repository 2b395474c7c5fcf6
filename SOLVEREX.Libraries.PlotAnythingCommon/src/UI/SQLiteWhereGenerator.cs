/*
 * Turns DevExpress filter criteria into SQLite WHERE-clause text by walking the criteria tree.
 * BaseWhereGenerator drives the walk, and Process sends each node back to the matching Visit
 * method here. Property names are wrapped in square brackets. Binary operators and constants are
 * formatted by SQLiteFormatter. Functions try SQLiteFormatter in two forms before falling back to
 * the base handling.
 */
using DevExpress.Data.Filtering;
using DevExpress.Data.Filtering.Helpers;
using DevExpress.Xpo.DB.Helpers;

namespace SOLVEREX.Libraries.PlotAnythingCommon.UI
{
    public class SQLiteWhereGenerator : BaseWhereGenerator, ICriteriaVisitor<string>
    {
        /// <summary>
        /// For example, a property named Order Date becomes [Order Date], so a name with spaces
        /// stays one identifier.
        /// </summary>
        protected override string FormatOperandProperty(OperandProperty operand) => string.Format("[{0}]", operand.PropertyName);

        string ICriteriaVisitor<string>.Visit(BinaryOperator theOperator) => ICriteriaVisitor_Visit(theOperator);

        private string ICriteriaVisitor_Visit(BinaryOperator theOperator)
        {
            // Both sides are rendered first, so nested criteria come back as finished SQL text
            // before the operator joins them.
            string leftOperand = Process(theOperator.LeftOperand);
            string rightOperand = Process(theOperator.RightOperand);

            return SQLiteFormatter.FormatBinary(theOperator.OperatorType, leftOperand, rightOperand);
        }

        string ICriteriaVisitor<string>.Visit(OperandValue theOperand) => ICriteriaVisitor_Visit(theOperand);

        private string ICriteriaVisitor_Visit(OperandValue theOperand)
        {
            object value = theOperand.Value;
            if (value == null)
                return "null";

            return SQLiteFormatter.FormatConstant(value);
        }

        public string Visit(FunctionOperator theOperator)
        {
            // The first attempt passes the raw operands and a Process callback, so the formatter
            // can render them its own way; null means it has no special form.
            string customResult = SQLiteFormatter.FormatFunction((ProcessParameter)(obj => Process((CriteriaOperator)obj)), theOperator.OperatorType, ((System.Collections.Generic.List<DevExpress.Data.Filtering.CriteriaOperator>)theOperator.Operands).ToArray());
            if (customResult != null) return customResult;
            string[] evaluatedOperands = new string[((System.Collections.Generic.List<DevExpress.Data.Filtering.CriteriaOperator>)theOperator.Operands).Count];
            for (int i = 0; i <= ((System.Collections.Generic.List<DevExpress.Data.Filtering.CriteriaOperator>)theOperator.Operands).Count - 1; i++)
                evaluatedOperands[i] = Process(((System.Collections.Generic.List<DevExpress.Data.Filtering.CriteriaOperator>)theOperator.Operands)[i]);
            // The second attempt uses operands that are already rendered; if it also returns null,
            // the base VisitInternal produces the text.
            string generalResult = SQLiteFormatter.FormatFunction(theOperator.OperatorType, evaluatedOperands);
            return generalResult != null ? generalResult : VisitInternal(theOperator);
        }
    }
}
