/*
 * Holds one work step's random duration samples and the results computed from them.
 * GeneratePopulations draws the Normal samples, may cap high outliers, derives Total from a fixed
 * adjustment and Trouble as their difference, and starts the cumulative arrays as copies. The
 * simulator then fills the statistics and the local, cumulative and differential p-values. Export
 * writes all of this as text, and Dispose drops the arrays.
 */
using System;
using System.Linq;
using System.Text;
using SOLVEREX.Libraries.GenAnalysis.TimeAnalysis;
using SOLVEREX.Libraries.GenAnalysis.Statistics;
using SOLVEREX.Libraries.GenAnalysis.MonteCarloSimulation.Enums;

namespace SOLVEREX.Libraries.GenAnalysis.MonteCarloSimulation
{
    public partial class SampleSet : IExportableAnalysis, IDisposable
    {
        #region Public Properties
        public string Key { get; set; }
        public string DisplayName { get; set; }
        /// <summary>
        /// The constructor replaces any value of zero or less with 1.
        /// </summary>
        public double ScalingFactor { get; set; } = 1;
        /// <summary>
        /// Whole-number amount used to build TotalPopulation from each Normal sample.
        /// </summary>
        public int PopulationAdjust { get; set; } = 0;
        public bool FullyCritical { get; set; } = false;

        public TAStatistics NormalStats { get; set; }
        public TAStatistics TotalStats { get; set; }

        public PValues LocalPValues { get; set; }
        public PValues CumulativePValues { get; set; }
        public PValues DifferentialPValues { get; set; }

        /// <summary>
        /// All population arrays are index-aligned: entry j is the same simulated trial in every
        /// sample set.
        /// </summary>
        public double[] NormalPopulation { get; private set; }
        public double[] TotalPopulation { get; private set; }
        public double[] TroublePopulation { get; private set; }

        public double[] CumulativeNormalPopulation { get; private set; }
        public double[] CumulativeTotalPopulation { get; private set; }
        public double[] CumulativeTroublePopulation { get; private set; }

        public double CumulativeNormalMean { get; set; }
        public double CumulativeTotalMean { get; set; }
        public double NormalDifferentialMean { get; set; }
        public double TotalDifferentialMean { get; set; }

        #endregion

        #region Constructor

        /// <summary>
        /// The adjustment is rounded with Math.Round's default to-even rule, so 2.5 becomes 2 and
        /// 3.5 becomes 4.
        /// </summary>
        public SampleSet(string sKey, string sDisplayName, double dScalingFactor, double dPopulationAdjust = 0)
        {
            this.Key = sKey;
            this.DisplayName = sDisplayName;
            if (dScalingFactor <= 0) dScalingFactor = 1;
            this.ScalingFactor = dScalingFactor;
            this.PopulationAdjust = (int)Math.Round(dPopulationAdjust, 0);
        }

        #endregion

        #region PopulationGeneration
        /// <summary>
        /// Replaces every population array with iSampleSize new entries, so running it again
        /// discards the previous samples and cumulative values.
        /// </summary>
        public void GeneratePopulations(int iSampleSize, bool bLogNormal, Enums.OutlyerMethod eOutlyerMethod, Enums.TotalsMethod eTotalsMethod)
        {
            Random oNumGen = new Random(Guid.NewGuid().GetHashCode());
            //Generate Normal population //if Normal = 0 Or we do not have mean or stdev then generate zeroes
            SOLVEREX.Libraries.GenAnalysis.Statistics.StatisticalBase oStats = SOLVEREX.Libraries.GenAnalysis.Statistics.StatisticalBase.StatisticsFactory(bLogNormal); 
            // AdjustStatsBy configures the statistics object from this set before any samples are
            // drawn from it.
            AdjustStatsBy(oStats);
            //Generate Normal Population based on adjusted pop adjust
            NormalPopulation = oStats.GenerateRandomData(iSampleSize, oNumGen);

            //Do we have any Outlyers?
            
            if (eOutlyerMethod == Enums.OutlyerMethod.ThreeSigma && (ScalingFactor > 0) && (NormalStats.Mean > 0) && (NormalStats.StdDev >0))
            { 
                // Cap = 3 × StdDev × ScalingFactor + Mean − 0.3 × Mean; example: mean 10,
                // deviation 2, factor 1 gives 6 + 10 − 3 = 13, and samples above 13 become 13.
                double d3SigmaAdjustValue = ((3.0 * this.NormalStats.StdDev * ScalingFactor) + this.NormalStats.Mean);
                double d9966Mean = this.NormalStats.Mean *0.3;
                d3SigmaAdjustValue = d3SigmaAdjustValue - d9966Mean;
                //Loop through the returned Data and limit values above the adjusted 3Sigma value to it
                for (int j = 0; j<= (iSampleSize-1); j++)
                {
                    if (NormalPopulation[j] > d3SigmaAdjustValue)
                        NormalPopulation[j] = d3SigmaAdjustValue;

                }

            }
            //Generate Total Populations corresponding to Normal Populations
            TotalPopulation = new double[iSampleSize];
            // Additive adds PopulationAdjust to every sample, and TakeMax uses the larger of the
            // sample and PopulationAdjust; example with adjust 5: a sample of 3 gives 8 or 5, and
            // a sample of 7 gives 12 or 7.
            for (int j = 0; j<= (iSampleSize-1); j++)
            {

                // Samples at or above the adjustment and samples below it give the same results;
                // any other totals method leaves the entry at zero.
                if (NormalPopulation[j] >= PopulationAdjust)
                {//Normal case
                    switch (eTotalsMethod)
                    {
                        case Enums.TotalsMethod.Additive:
                            TotalPopulation[j] = NormalPopulation[j] + PopulationAdjust;
                            break;
                        case Enums.TotalsMethod.TakeMax:
                            if (NormalPopulation[j] < PopulationAdjust)
                                TotalPopulation[j] = PopulationAdjust;
                            else
                                TotalPopulation[j] = NormalPopulation[j];
                            break;
                    }
                }
                else
                {//Using this scenario will result in normal < total
                    switch (eTotalsMethod)
                    {
                        case Enums.TotalsMethod.TakeMax:
                            TotalPopulation[j] = PopulationAdjust;
                            break;
                        case Enums.TotalsMethod.Additive:
                            TotalPopulation[j] = NormalPopulation[j] + PopulationAdjust;
                            break;
                    }
                }
            }


            //Calculate Trouble Population
            TroublePopulation = new double[iSampleSize];
            // Trouble is the extra time Total adds: always PopulationAdjust under Additive, and
            // adjust − sample (never below 0) under TakeMax, for example 5 − 3 = 2.
            for(int j = 0; j <= (iSampleSize - 1); j++)
                TroublePopulation[j] = TotalPopulation[j] - NormalPopulation[j];


            //Cumulative populations start as copies of this sample set's data;
            //the finalization phase adds the previous sample set once the critical path has been identified.
            CumulativeNormalPopulation = new double[iSampleSize-1 + 1]; //= initialized to Zeroes;
            CumulativeTotalPopulation = new double[iSampleSize-1 + 1];
            CumulativeTroublePopulation = new double[iSampleSize-1 + 1];

            for (int j = 0; j<= (iSampleSize-1); j++)
            {
                CumulativeNormalPopulation[j] = NormalPopulation[j];
                CumulativeTotalPopulation[j] = TotalPopulation[j];
                CumulativeTroublePopulation[j] = TroublePopulation[j];
            }

        }

       

        #endregion

        #region IExportableAnalysis
        /// <summary>
        /// Writes the set's settings, statistics and three p-value tables, and with bVerbose also
        /// every sample; NormalStats and TotalStats must be set, since they are exported without a
        /// null check.
        /// </summary>
        public string Export(int iIndent, bool bVerbose)
        {
            StringBuilder sbAnalysis = new StringBuilder();
            sbAnalysis.Append(Formatting.ObjectHeader(iIndent,"Analysis"));
            sbAnalysis.Append(Formatting.ObjectProperty(iIndent,"Key",Key));
            sbAnalysis.Append(Formatting.ObjectProperty(iIndent,"Display Name", DisplayName));
            sbAnalysis.Append(Formatting.ObjectProperty(iIndent,"Scaling Factor", ScalingFactor.ToString()));
            sbAnalysis.Append(Formatting.ObjectProperty(iIndent,"Population Adjust", PopulationAdjust.ToString()));


            sbAnalysis.Append(Formatting.SectionHeader(iIndent,"Normal Stats"));
            sbAnalysis.Append(NormalStats.Export(iIndent + 1, bVerbose));
            sbAnalysis.AppendLine();

            
            sbAnalysis.Append(Formatting.SectionHeader(iIndent,"Total Stats"));
            sbAnalysis.Append(TotalStats.Export(iIndent + 1, bVerbose));
            sbAnalysis.AppendLine();

            sbAnalysis.Append(Formatting.SectionHeader(iIndent,"Local P-Values"));
            // Section headers are always written, but a table appears only when it exists and has
            // entries.
            if (LocalPValues != null && LocalPValues.Count > 0) sbAnalysis.Append(LocalPValues.Export(iIndent + 1, bVerbose));

            sbAnalysis.Append(Formatting.SectionHeader(iIndent,"Cumulative P-Values"));
            if (CumulativePValues != null && CumulativePValues.Count > 0) sbAnalysis.Append(CumulativePValues.Export(iIndent + 1, bVerbose));
            
            sbAnalysis.Append(Formatting.SectionHeader(iIndent,"Differential P-Values"));
            if (DifferentialPValues != null && DifferentialPValues.Count > 0) sbAnalysis.Append(DifferentialPValues.Export(iIndent + 1, bVerbose));


            // Verbose output lists every sample with two decimals.
            if (bVerbose)
            {
                string sValues = "";
                sbAnalysis.Append(Formatting.SectionHeader(iIndent, "Populations"));
                foreach (double d in NormalPopulation)
                { 
                    if (sValues != "") sValues += " , ";
                    sValues += d.ToString("0.00");
                }
                sbAnalysis.Append(Formatting.ObjectProperty(iIndent + 1,"Normal",sValues));
                sValues = "";
                foreach (double d in TotalPopulation)
                {
                    if (sValues != "") sValues += " , ";
                    sValues += d.ToString("0.00");
                }
                sbAnalysis.Append(Formatting.ObjectProperty(iIndent + 1,"Total",sValues));
                sValues = "";
                foreach (double d in TroublePopulation)
                {
                    if (sValues != "") sValues += " , ";
                    sValues += d.ToString("0.00");
                }
                sbAnalysis.Append(Formatting.ObjectProperty(iIndent + 1,"Trouble",sValues));
            }
            sbAnalysis.Append(Formatting.ObjectFooter(iIndent));
            return sbAnalysis.ToString();
        }

        #endregion

        #region IDisposable Support
        private bool disposedValue = false;
        /// <summary>
        /// Drops references to the arrays and statistics; the flag stops repeat calls from doing
        /// anything.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                if (disposing)
                {
                    NormalPopulation = null;
                    TotalPopulation = null;
                    TroublePopulation = null;

                    CumulativeNormalPopulation = null;
                    CumulativeTotalPopulation = null;
                    CumulativeTroublePopulation = null;

                    NormalStats = null;
                    TotalStats = null;
                }
                GC.Collect();
                disposedValue = true;
            }
        }

        public void Dispose()
        {
            Dispose(true);
        }
        #endregion

    }
}
