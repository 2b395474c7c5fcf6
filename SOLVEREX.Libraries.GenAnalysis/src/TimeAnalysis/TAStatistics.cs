/*
 * Holds one summary of a set of values and writes it as a header row and a value row. The data
 * constructor makes two passes over the same array with StatisticalArray. The first uses the
 * caller's log-normal choice and fills the mean, spread, extremes and limits. The second always
 * has that choice off and fills the count and the plain arithmetic mean and spread. Every property
 * is nullable, so the empty constructor leaves every value unset.
 */
using System;
using SOLVEREX.Libraries.GenAnalysis.Statistics;
using SOLVEREX.Libraries.GenAnalysis.TimeAnalysis;

namespace SOLVEREX.Libraries.GenAnalysis.TimeAnalysis
{
    /// <summary>
    /// Time Analysis Statistics or TAStatistics is an exportable type
    /// of statistics used widely in Time Analysis.
    /// </summary>
    public class TAStatistics : ICloneable, IExportableAnalysis
    {
        /// <summary>
        /// Set only by the second pass and not written by Export.
        /// </summary>
        public int? Quantity { get; set; }
        public double? ArithmeticMean { get; set; }
        public double? ArithmeticStdDev { get; set; }
        /// <summary>
        /// Set by the first pass, so their meaning follows the log-normal choice made when the
        /// object was built. MeanLD and StdDevLD come from that pass's Mu and Sigma.
        /// </summary>
        public double? Mean { get; set; }
        public double? StdDev { get; set; }
        public double? MeanLD { get; set; }
        public double? StdDevLD { get; set; }
        public double? Max { get; set; }
        public double? Min { get; set; }
        public double? LowerLimit { get; set; }
        public double? UpperLimit { get; set; }
        /// <summary>
        /// Computed on each read from the negated MeanLD and from StdDevLD through
        /// StatisticalBase.NormalStdDevFromLog. Without MeanLD it returns 0, not null. It is
        /// neither cloned nor exported.
        /// </summary>
        public double? InvStdDev { get => MeanLD.HasValue ? StatisticalBase.NormalStdDevFromLog(-MeanLD.Value, StdDevLD.Value) : 0; }

        #region Constructors

        public TAStatistics() { }

        public TAStatistics(double[] adData, bool bLogNormal)
        {
            // Each StatisticalArray is disposed as soon as its values are copied out.
            using (StatisticalArray oStats = new StatisticalArray(adData, false, bLogNormal))
            {
                Mean = oStats.Mean;
                MeanLD = oStats.Mu;
                StdDev = oStats.StdDev;
                StdDevLD = oStats.Sigma;
                Max = oStats.Max;
                Min = oStats.Min;
                LowerLimit = oStats.LowerLimit;
                UpperLimit = oStats.UpperLimit;
            }

            using (var oStats2 = new StatisticalArray(adData, false, false))
            {
                Quantity = oStats2.Count;
                ArithmeticMean = oStats2.Mean;
                ArithmeticStdDev = oStats2.StdDev;
            }
        }

        #endregion

        #region ICloneable

        /// <summary>
        /// Copies every stored value. InvStdDev needs no copy because it is recomputed from MeanLD
        /// and StdDevLD.
        /// </summary>
        public object Clone()
        {
            TAStatistics oNewStats = new TAStatistics();
            oNewStats.ArithmeticMean = this.ArithmeticMean;
            oNewStats.ArithmeticStdDev = this.ArithmeticStdDev;
            oNewStats.Quantity = this.Quantity;
            oNewStats.Mean = this.Mean;
            oNewStats.StdDev = this.StdDev;
            oNewStats.MeanLD = this.MeanLD;
            oNewStats.StdDevLD = this.StdDevLD;
            oNewStats.Max = this.Max;
            oNewStats.Min = this.Min;
            oNewStats.LowerLimit = this.LowerLimit;
            oNewStats.UpperLimit = this.UpperLimit;
            return oNewStats;
        }

        #endregion

        public override string ToString()
        {
            return this.Export(1, true);
        }

        public string Export(int iIndent, bool bVerbose)
        {
            System.Text.StringBuilder sbExport = new System.Text.StringBuilder();

            // Headers and values must stay in the same order, since both rows are laid out column
            // by column at width 12.
            System.Collections.Generic.List<string> lstHeaders = new System.Collections.Generic.List<string>()
            {
                "Arith. Mean",
                "Arith. StDv",
                "Mean",
                "Mean LD",
                "StDv",
                "StDv LD",
                "Max",
                "Min",
                "Lower Limit",
                "Upper Limit"
            };
            sbExport.Append(Formatting.TableHeader(iIndent, lstHeaders, 12));

            System.Collections.Generic.List<object> lstValues = new System.Collections.Generic.List<object>()
            {
                this.ArithmeticMean,
                this.ArithmeticStdDev,
                this.Mean,
                this.MeanLD,
                this.StdDev,
                this.StdDevLD,
                this.Max,
                this.Min,
                this.LowerLimit,
                this.UpperLimit
            };
            sbExport.Append(Formatting.TableRow(iIndent, lstValues, 12));

            return sbExport.ToString();
        }
    }
}
