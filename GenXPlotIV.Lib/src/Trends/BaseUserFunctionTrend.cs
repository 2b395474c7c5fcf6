/*
 * Produces a trend line whose values come from a user-written expression. GetFunction wraps the
 * expression in a small Visual Basic class, which is compiled at run time, and its Evaluate method
 * is then called through reflection once per input value. Subclasses decide where the Expression
 * text is stored, and label masks show it through the {%E} token.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Reflection;
using Melvevan.Libraries.VelviTia.TypeInference;
using SOLVEREX.Libraries.GenXToolsCommon;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes;
using System.ComponentModel;
using SOLVEREX.Libraries.GenXPlotCommon;

namespace GenXPlotIV.Trends
{
    [Serializable]
    public abstract class BaseUserFunctionTrend : BaseLineTrend
    {
        private const string EXPRESSION_TOKEN = "{%E}";
        public abstract string Expression { get; set; }

        public BaseUserFunctionTrend()
        {
            Singular = false;
        }

        public override List<double> CalculateTrend(IEnumerable<double> lstInput)
        {
            object oResult;
            StringBuilder sbCompileError = new StringBuilder();
            // Compilation runs on every call, so each recalculation builds the code anew from the
            // current Expression.
            oResult = CodeCompilation.CompileDynamicCode(GetFunction(Expression), "UserFunctionTrend.Main", 10 /*max seconds*/, ref sbCompileError);
            // Any compiler message, or a null compiled object, makes the method fall through to an
            // empty list.
            if (sbCompileError.Length == 0)
            {
                if (oResult != null)
                {
                    Type oDynamicType = oResult.GetType();

                    MethodInfo oEvaluateFunction = oDynamicType.GetMethod("Evaluate");

                    List<double> points = new List<double>();
                    int i = 0;
                    foreach (double d in lstInput)
                    {
                        // The running index is passed as X and the input value as Y. For example,
                        // Expression "X * 2" with inputs [5, 7] gives Evaluate(0, 5) = 0 and
                        // Evaluate(1, 7) = 2, so the result is [0, 2]. SafeCType is given
                        // double.NaN as its fallback value.
                        double crv = oEvaluateFunction.Invoke(oResult, new object[]
             {
                        (Object)i, (Object)d
             }).SafeCType(double.NaN);
                        points.Add(crv);
                        i++;
                    }
                    return points;
                }
            }
            return new List<double>();
        }

        public override string Description()
        {
            return "Draws a user defined function.";
        }

        protected override string ReplaceParameters(string sText)
        {
            string OutText = sText;
            // For Expression "Sin(X)", the default mask "y = {%E}" becomes "y = Sin(X)".
            OutText = OutText.Replace(EXPRESSION_TOKEN, Expression);
            return OutText;
        }

        protected override string DefaultLegendLabelMask()
        {
            return @"y = " + EXPRESSION_TOKEN + "";
        }
        protected override string DefaultCurveLabelMask()
        {
            return @"y = " + EXPRESSION_TOKEN + "";
        }

        protected override string InternalTrendName()
        {
            return "User Defined Function";
        }

        protected override string UniqueId()
        {
            return "{89214EEC-7B18-4F4B-9536-F265D1B4FD70}";
        }
        public override string URL()
        {
            return "";
        }

        public override bool IsStraightLine()
        {
            return false;
        }

        public override int ImportanceLevel { get => 12; }

        /// <summary>
        /// The expression is pasted verbatim after "return", so it must be a valid VB expression in
        /// X and Y. Evaluate declares no return type, which is why the caller converts its result.
        /// Importing System.Math lets functions such as Sin be written without a prefix.
        /// </summary>
        public static string GetFunction(string sExpression)
        {
            StringBuilder sbTest = new StringBuilder();
            sbTest.AppendLine("Imports Microsoft.VisualBasic");
            sbTest.AppendLine("Imports System.Xml");
            sbTest.AppendLine("Imports System.Data");
            sbTest.AppendLine("Imports System");
            sbTest.AppendLine("Imports System.Math");
            sbTest.AppendLine("");
            sbTest.AppendLine("Namespace UserFunctionTrend");
            sbTest.AppendLine("   Public Class Main");
            sbTest.AppendLine("");
            sbTest.AppendLine("      Public Function Evaluate(X as Double, Y as Double)");
            sbTest.AppendLine("         return " + sExpression);
            sbTest.AppendLine("      End Function");
            sbTest.AppendLine("");
            sbTest.AppendLine("   End Class");
            sbTest.AppendLine("End Namespace");

            return sbTest.ToString();
        }
    }
}
