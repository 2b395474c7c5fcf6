/*
 * Turns each group of measurements into a five-number box summary and a rank, then reports them as
 * text. Calculate walks the Boxes list in the order boxes were added. A box that carries mean and
 * spread gets a sample drawn from them; any other box is summarized from its own data. The same
 * data then feeds a percentile array that sets the whiskers, box edges and median. An optional
 * callback runs next, and then the ranking delegate scores the box. HighestRankedBox and
 * LowestRankedBox only read those scores, so they mean nothing until Calculate has run, and the
 * percent settings and flags must be set before it runs.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
namespace SOLVEREX.Libraries.GenAnalysis.BoxAnalysis {
    public class BoxAnalysis : IExportableAnalysis {

        /// <summary>
        /// Scores a box once its percentiles are set; Calculate always passes null as the user
        /// object, so a custom delegate gets no extra data through it.
        /// </summary>
        public delegate double CalculateRank_Delegate(BoxSeries oBoxSeries, object oUserData);
        public delegate void PostCalculationCallback(BoxSeries oBoxSeries);
        private List<BoxSeries> m_lstBoxes;
        /// <summary>
        /// Number of values drawn when a box is rebuilt from mean and spread; a box summarized from
        /// its own data never uses it.
        /// </summary>
        private int m_iSampleSize;
        /// <summary>
        /// When set, Calculate also stores percentiles 0 to 100 in each box's PValues under the
        /// keys "0" to "100"; nothing clears that dictionary, so a box already holding those keys
        /// makes Dictionary.Add throw.
        /// </summary>
        public bool GenerateAllPValues { get; set; }
        /// <summary>
        /// Switches every statistics object built here to log-normal mode and makes the simulation
        /// read the LD mean and spread.
        /// </summary>
        public bool UseLogNormal { get; set; }
        /// <summary>
        /// The five percent settings go straight to PValue with no range or order check; the
        /// defaults give the usual 5/25/50/75/95 plot.
        /// </summary>
        public int LowerBoxPercent { get; set; } = 25;
        public int MidBoxPercent { get; set; } = 50;
        public int UpperBoxPercent { get; set; } = 75;
        public int LowerWhiskerPercent { get; set; } = 5;
        public int UpperWhiskerPercent { get; set; } = 95;
        public int MinimumInputsForValidOutput { get; set; } = 3;
        public bool UsePositionalPValues { get; set; } = true;
        public bool InvertedRanking { get; set; }
        /// <summary>
        /// Only Chavernet changes behaviour in this class; Cut_5Pct is handled exactly like None.
        /// </summary>
        private SOLVEREX.Libraries.GenAnalysis.MonteCarloSimulation.Enums.OutlyerMethod m_eOutlyerMethod = SOLVEREX.Libraries.GenAnalysis.MonteCarloSimulation.Enums.OutlyerMethod.None;

        /// <summary>
        /// Can be swapped for custom scoring; the constructor installs CalculateRank_Default.
        /// </summary>
        public CalculateRank_Delegate CalculateRank { get; set; }
        public BoxAnalysis(int iSampleSize, bool bLogNormal, SOLVEREX.Libraries.GenAnalysis.MonteCarloSimulation.Enums.OutlyerMethod eOutlyerMethod) {
            m_iSampleSize = iSampleSize;
            this.UseLogNormal = bLogNormal;
            m_eOutlyerMethod = eOutlyerMethod;
            this.m_lstBoxes = new List<BoxSeries>();
            this.CalculateRank = CalculateRank_Default;
        }
        public void Calculate(PostCalculationCallback fCallback = null)
            {
                // Do the main bit.
                foreach (var oBox in this.Boxes)
                {
                    // Mean, MeanLD and StdDevLD must all be present for the box to be rebuilt from
                    // summary figures; a box missing any of them is summarized from its existing
                    // Data instead.
                    if ((oBox.Statistics.Mean != null) && (oBox.Statistics.MeanLD != null) && (oBox.Statistics.StdDevLD != null))
                        this.GenerateBoxAnalysis_FromStats(oBox);
                    else
                        this.GenerateBoxAnalysis_FromData(oBox);

                    // Create array for working with.
                    var oStats = new Statistics.StatisticalArray(oBox.Data, m_eOutlyerMethod == SOLVEREX.Libraries.GenAnalysis.MonteCarloSimulation.Enums.OutlyerMethod.Chavernet, UseLogNormal);

                    // Do we need to figure out all the PValues?
                    if (this.GenerateAllPValues)
                        for (int i = 0; (i <= 100); i++)
                            oBox.PValues[i.ToString()] = oStats.PValue(i, this.UsePositionalPValues);

                    // Figure out the box stats
                    oBox.LowerWhisker = oStats.PValue(this.LowerWhiskerPercent, this.UsePositionalPValues);
                    oBox.UpperWhisker = oStats.PValue(this.UpperWhiskerPercent, this.UsePositionalPValues);
                    oBox.LowerBox = oStats.PValue(this.LowerBoxPercent, this.UsePositionalPValues);
                    oBox.UpperBox = oStats.PValue(this.UpperBoxPercent, this.UsePositionalPValues);
                    oBox.MidBox = oStats.PValue(this.MidBoxPercent, this.UsePositionalPValues);
                    // The callback sees the final percentiles and runs before ranking, so any
                    // change it makes to the box is what the rank uses.
                    if (fCallback != null)
                        fCallback(oBox);

                    // Calculate the rank.
                    oBox.Ranking = this.CalculateRank(oBox, null);
                }
            }

        /// <summary>
        /// Blends median and box width as 0.45 × MidBox + 0.55 × |LowerBox − UpperBox|. For MidBox
        /// 10, LowerBox 8 and UpperBox 14 that is 4.5 + 3.3 = 7.8, so a higher median or a wider
        /// box both raise the score.
        /// </summary>
        private static double CalculateRank_Default(BoxSeries oBoxSeries, object oUserData) {
            // Variables
            double d;
            double dMedianWeight = 0.45;
            double dSpreadWeight = 0.55;

            // Calculate the rank
            d = dMedianWeight * oBoxSeries.MidBox.Value + dSpreadWeight * Math.Abs(oBoxSeries.LowerBox.Value - oBoxSeries.UpperBox.Value);

            // Return the result
            return d;
        }

        /// <summary>
        /// Replaces the box's statistics with new ones computed from its existing Data.
        /// </summary>
        private void GenerateBoxAnalysis_FromData(BoxSeries oBoxSeries) {
            // Do the stats
            oBoxSeries.Statistics = new TimeAnalysis.TAStatistics(oBoxSeries.Data, UseLogNormal);
        }
        /// <summary>
        /// Draws m_iSampleSize values from the box's mean and standard deviation, taking the LD
        /// figures in log-normal mode. It stores them as the box's Data and recomputes its
        /// statistics from that sample, so the supplied summary figures are overwritten.
        /// </summary>
        private void GenerateBoxAnalysis_FromStats(BoxSeries oBoxSeries) {
            // Variables
            SOLVEREX.Libraries.GenAnalysis.Statistics.StatisticalBase oStats;
            int j = 0;
            double dMean;
            double dStdDev;

            // Variables
            oStats = Statistics.StatisticalBase.StatisticsFactory(this.UseLogNormal);
            dMean = Convert.ToDouble(UseLogNormal ? oBoxSeries.Statistics.MeanLD : oBoxSeries.Statistics.Mean);
            dStdDev = Convert.ToDouble(UseLogNormal ? oBoxSeries.Statistics.StdDevLD : oBoxSeries.Statistics.StdDev);

            // Generate the values.
            Statistics.StatisticalBase.IsOutlier oOutlierFunction = null;
            // Only Chavernet supplies an outlier test; every other method leaves it null for
            // RandomArray.
            switch (this.m_eOutlyerMethod) {
                case SOLVEREX.Libraries.GenAnalysis.MonteCarloSimulation.Enums.OutlyerMethod.Chavernet:
                    oOutlierFunction = new Statistics.StatisticalBase.IsOutlier(oStats.IsChauvenetOutlier);
                    break;
            }

            // j is passed by reference, and its value is not read afterwards.
            oBoxSeries.Data = oStats.RandomArray(oOutlierFunction, m_iSampleSize, dMean, dStdDev, ref j);

            // Do the stats
            oBoxSeries.Statistics = new TimeAnalysis.TAStatistics(oBoxSeries.Data, UseLogNormal);
        }


        /// <summary>
        /// Clones the supplied statistics so later changes to the caller's object do not reach the
        /// box; Calculate chooses its branch from these cloned figures.
        /// </summary>
        public BoxSeries AddBoxSeries(string sDisplayName, TimeAnalysis.TAStatistics oStatistics) {
            // Variables
            BoxSeries oBox;

            // Make the series
            oBox = new BoxSeries(sDisplayName) { Statistics = (TimeAnalysis.TAStatistics)oStatistics.Clone() };

            // Add it to the list.
            this.m_lstBoxes.Add(oBox);

            // Return the output
            return oBox;
        }
        /// <summary>
        /// Stores the caller's array reference itself, so Calculate and Export work on the caller's
        /// values.
        /// </summary>
        public BoxSeries AddBoxSeries(string sDisplayName, double[] adData) {
            // Variables
            BoxSeries oBox;

            // Make the series
            oBox = new BoxSeries(sDisplayName) { Data = adData };

            // Add it to the list.
            this.m_lstBoxes.Add(oBox);

            // Return the output
            return oBox;
        }
        public List<BoxSeries> Boxes { get { return this.m_lstBoxes; } }
        /// <summary>
        /// Skips ignored boxes and orders the rest ascending by Ranking, so Last is the highest,
        /// and a null Ranking sorts below every number. Returns null when no box is eligible.
        /// OrderBy is stable, so among equal ranks the box added later wins.
        /// </summary>
        public BoxSeries HighestRankedBox {
            get {
                var oMaxs = this.m_lstBoxes.Where(o => !o.IgnoreFromRankings).OrderBy(o => o.Ranking);
                if (oMaxs.Count() > 0)
                    return oMaxs.Last();
                return null;
            }
        }
        /// <summary>
        /// Uses the same ordering as HighestRankedBox but takes the first; among equal ranks the
        /// box added earlier wins.
        /// </summary>
        public BoxSeries LowestRankedBox {
            get {
                var oMins = this.m_lstBoxes.Where(o => !o.IgnoreFromRankings).OrderBy(o => o.Ranking);
                if (oMins.Count() > 0)
                    return oMins.First();
                return null;
            }
        }
        /// <summary>
        /// Writes the settings, then every box, then the highest and lowest ranked boxes, so those
        /// two boxes appear twice in the report.
        /// </summary>
        public string Export(int iIndent, bool bVerbose) {
            // Variables
            StringBuilder sb = new StringBuilder();

            // Stats
            sb.Append(Formatting.ObjectHeader(iIndent, "Sample Set"));
            sb.Append(Formatting.ObjectProperty(iIndent, "Sample Size", m_iSampleSize));
            sb.Append(Formatting.ObjectProperty(iIndent, "Log Normal", UseLogNormal));
            sb.Append(Formatting.ObjectProperty(iIndent, "Outlier Method", m_eOutlyerMethod.ToString()));
            sb.Append(Formatting.ObjectProperty(iIndent, "Generate PValues", GenerateAllPValues));
            sb.Append(Formatting.ObjectProperty(iIndent, "Pos. PValues", UsePositionalPValues));
            sb.Append(Formatting.ObjectProperty(iIndent, "Lower Whisker %", LowerWhiskerPercent));
            sb.Append(Formatting.ObjectProperty(iIndent, "Lower Box %", LowerBoxPercent));
            sb.Append(Formatting.ObjectProperty(iIndent, "Mid Box %", MidBoxPercent));
            sb.Append(Formatting.ObjectProperty(iIndent, "Upper Box %", UpperBoxPercent));
            sb.Append(Formatting.ObjectProperty(iIndent, "Upper Whisker %", UpperWhiskerPercent));
            sb.AppendLine();

            // Box series
            sb.Append(Formatting.CollectionHeader(iIndent, "Box Series Collection", m_lstBoxes.Count));
            foreach (BoxSeries oBS in m_lstBoxes)
                sb.AppendLine(oBS.Export(iIndent + 1, bVerbose));
            sb.AppendLine();

            // Higest Ranked Box
            sb.Append(Formatting.SectionHeader(iIndent, "Higest Ranked Box"));
            sb.AppendLine(this.HighestRankedBox?.Export(iIndent + 1, bVerbose));
            sb.AppendLine();

            // Lowest Ranked Box
            sb.Append(Formatting.SectionHeader(iIndent, "Lowest Ranked Box"));
            sb.AppendLine(this.LowestRankedBox?.Export(iIndent + 1, bVerbose));

            // Return the output
            sb.Append(Formatting.ObjectFooter(iIndent));
            return sb.ToString();
        }
    }
}
