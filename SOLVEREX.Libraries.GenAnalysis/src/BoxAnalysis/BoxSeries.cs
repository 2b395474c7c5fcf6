/*
 * Holds one group of measurements together with its summary statistics, five percentile values,
 * rank and optional percentile table, and writes them as an indented text report. BoxAnalysis
 * fills the data, statistics, percentiles and rank during Calculate; Export only reads them.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
namespace SOLVEREX.Libraries.GenAnalysis.BoxAnalysis {
    public class BoxSeries : IExportableAnalysis {
        #region Class Properties
        public double? UpperWhisker { get; set; }
        public double? LowerWhisker { get; set; }
        public double? UpperBox { get; set; }
        public double? MidBox { get; set; }
        public double? LowerBox { get; set; }
        public string SeriesName { get; set; }
        public string UserData { get; set; }
        /// <summary>
        /// When set, the box is left out of the highest and lowest ranked selections but is still
        /// calculated and exported.
        /// </summary>
        public bool IgnoreFromRankings { get; set; }
		public double? UpperLimit {get;set;} // An ideal upper limit
        public double? LowerLimit {get;set;} // An ideal lower limit
        public double? Ranking { get; set; }
        public int? InputCases { get; set; }
        /// <summary>
        /// Defaults to the latest possible date, so an unset date sorts last in ascending order.
        /// </summary>
        public DateTime SortDate { get; set; } = DateTime.MaxValue;

        #endregion

        #region Class Variables
        private TimeAnalysis.TAStatistics m_oStats = null;
        private double[] m_adData;
        private Dictionary<string, double> m_dicPValues;
        #endregion

        #region Constructors
        /// <summary>
        /// Starts with an empty PValues dictionary and empty statistics, so both are non-null until
        /// a caller assigns null to Statistics.
        /// </summary>
        public BoxSeries() {
            this.m_dicPValues = new Dictionary<string, double>();
            this.m_oStats = new TimeAnalysis.TAStatistics();
        }
        public BoxSeries(string sSeriesName) : this() {
            this.SeriesName = sSeriesName;
        }
        #endregion

        #region Variable Accessors
        public TimeAnalysis.TAStatistics Statistics { get { return this.m_oStats; } set { this.m_oStats = value; } }
        public double[] Data { get { return this.m_adData; } set { this.m_adData = value; } }
        /// <summary>
        /// Only exposes the reference: callers add entries to the series' own dictionary but cannot
        /// replace it.
        /// </summary>
        public Dictionary<string, double> PValues { get { return this.m_dicPValues; } }
        #endregion

        public string Export(int iIndent, bool bVerbose) {
            // Variables
            StringBuilder sb = new StringBuilder();

            // Stats
            sb.Append(Formatting.ObjectHeader(iIndent, "Box Series"));
            sb.Append(Formatting.ObjectProperty(iIndent, "Display Name", this.SeriesName));
            sb.Append(Formatting.ObjectProperty(iIndent, "Rank", this.Ranking));
            sb.AppendLine();

            sb.Append(Formatting.SectionHeader(iIndent, "Stats"));
            sb.Append(this.Statistics.Export(iIndent, bVerbose));
            sb.AppendLine();

            // Verbose?
            if (bVerbose) {
                // Make a string representing the population
                string sPop = "";
                // Joins the values with " , " at two decimals; for example, 1.234 and 5 give "1.23
                // , 5.00".
                foreach (double d in this.Data ?? new double[0]) {
                    if (sPop != "")
                        sPop += " , ";
                    sPop += d.ToString("0.00");
                }
                sb.AppendLine(Formatting.ObjectProperty(iIndent, "Population", sPop));

                // END Verbose if
                sb.AppendLine();
            }


            sb.Append(Formatting.SectionHeader(iIndent, "Local P-Values"));
            // Keys and Values enumerate one dictionary in matching order, so each header sits over
            // its own value; with no p-values, both rows are empty.
            sb.Append(Formatting.TableHeader(iIndent + 1, this.m_dicPValues.Keys, 8));
            IEnumerable<object> oTableData = this.m_dicPValues.Values.Select(x => (object)x);
            sb.Append(Formatting.TableRow(iIndent + 1, oTableData, 8));
            sb.AppendLine();

            sb.Append(Formatting.SectionHeader(iIndent, "Whiskers and Edges"));
            // A fixed picture; the numbers written below it follow its left-to-right order.
            sb.Append(Formatting.ObjectProperty(iIndent + 1, "Plot", "|--------------[##############|##############]--------------|"));

            StringBuilder sbProps = new StringBuilder();
            // Each value is left-aligned in 15 characters at two decimals; a null value formats as
            // blank padding, so the columns stay aligned.
            sbProps.Append(string.Format("{0,-15:0.00}", LowerWhisker));
            sbProps.Append(string.Format("{0,-15:0.00}", LowerBox));
            sbProps.Append(string.Format("{0,-15:0.00}", MidBox));
            sbProps.Append(string.Format("{0,-15:0.00}", UpperBox));
            sbProps.Append(string.Format("{0,-15:0.00}", UpperWhisker));
            sb.Append(Formatting.ObjectProperty(iIndent + 1, "Values", sbProps.ToString()));
            sb.AppendLine();

            // Return the output
            return sb.ToString();
        }
    }
}
