/*
 * Holds the distribution parameters for one contributor to a simulated population and draws random
 * values from them. GetSampleArray picks one of three generators by outlier method, and each gets
 * a normal or log-normal generator from StatisticalBase.StatisticsFactory and feeds it Mu and
 * Sigma. After drawing, it records descriptive statistics and how far the drawn population's Mu
 * and Sigma drifted from the requested ones. Export reports those figures, so they reflect the
 * most recent draw. Rate, rate-to-time factor and probability of occurrence are only carried here,
 * and SampleSet applies them to the drawn values.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using SOLVEREX.Libraries.GenAnalysis.Statistics;

namespace SOLVEREX.Libraries.GenAnalysis.MonteCarloSimulation
{
    #region UsingDirectives
    #endregion

    [Serializable]
    public class Sample : IExportableAnalysis
    {
        #region Private Data Members

        /// <summary>
        /// Spread handed to the random generator; SampleSet fills it from a StdDevLD value.
        /// </summary>
        private double m_dSigma;
        /// <summary>
        /// Location handed to the random generator; SampleSet fills it from a MeanLD value.
        /// </summary>
        private double m_dMu;
        /// <summary>
        /// Optional figures that this class only reads back through properties and Export; they
        /// play no part in drawing values.
        /// </summary>
        private double? m_ndStdDev;
        private double? m_ndMean;
        /// <summary>
        /// Relative drift of the drawn population from the requested parameters, kept as a
        /// fraction; Export multiplies by 100 to show a percentage.
        /// </summary>
        private double m_dSigmaConvergence;
        private double m_dMuConvergence;
        private string m_sKey;

        private bool m_bIsRate;
        private double m_dRateToTimeFactor = 1.0;
        private double m_dProbabilityOfOccurance = 1.0;
        /// <summary>
        /// Cleared at the start of every GetSampleArray call; only the Chavernet path can raise it,
        /// through the ref argument.
        /// </summary>
        private int m_iLimitsHit;
        /// <summary>
        /// Counted by SampleSet each time this sample's value is accepted into a population; this
        /// class never changes it itself.
        /// </summary>
        private int m_iSamplesUsed;
        /// <summary>
        /// Null until the first GetSampleArray call, which is why Export checks it before listing
        /// the statistics.
        /// </summary>
        List<String> m_lstDescriptiveStatsOfPopulation;

        #endregion

        #region Constructor(s)

        /// <summary>
        /// Stores the arguments as given, with no range checks on sigma or probability.
        /// </summary>
        public Sample(string sKey, double dMu, double dSigma, double? ndMean, double? ndStdDev, bool bIsRate, double dRateToTimeFactor, double dProbabilityOfOccurance)
        {
            m_sKey = sKey;
            m_dMu = dMu;
            m_dSigma = dSigma;
            m_ndMean = ndMean;
            m_ndStdDev = ndStdDev;
            m_bIsRate = bIsRate;
            m_dRateToTimeFactor = dRateToTimeFactor;
            m_dProbabilityOfOccurance = dProbabilityOfOccurance;            
        }

        #endregion 

        #region Public Methods

        /// <summary>
        /// Draws iSampleSize values by the chosen outlier method, then caches statistics and
        /// convergence figures that Export later reads.
        /// </summary>
        public double[] GetSampleArray(int iSampleSize, bool bLogNormal, Enums.OutlyerMethod eOutlyerMethod)
        {
            StatisticalArray oPopulation;
            double[] adValues = null;

            // Need to set limits hit to zero because we can reprocess data multiple times
            // and need to clear for each simulation run.
            m_iLimitsHit = 0;

            switch (eOutlyerMethod)
            {
                case Enums.OutlyerMethod.Chavernet:
                    adValues = GetChavernetLimitedArray(iSampleSize, bLogNormal, ref m_iLimitsHit );
                    break;
                case Enums.OutlyerMethod.Cut_5Pct:
                    adValues = Get5PctCutArray(iSampleSize, bLogNormal);
                    break;
                case Enums.OutlyerMethod.None:
                    adValues = GetArray(iSampleSize, bLogNormal);
                    break;
            }

            // grab statistics of the generated population
            oPopulation = new StatisticalArray(adValues, false, bLogNormal);
            m_lstDescriptiveStatsOfPopulation = oPopulation.GetBasicStatistics(false);

            // Example: Sigma 0.50 with a drawn sigma of 0.45 gives 0.10, which Export shows as 10
            // percent; a Mu or Sigma of zero makes the ratio Infinity or NaN under double
            // arithmetic.
            m_dSigmaConvergence = Math.Abs(oPopulation.Sigma - Sigma) / Sigma;
            m_dMuConvergence = Math.Abs(oPopulation.Mu - Mu) / Mu;

            return adValues;
        }


        /// <summary>
        /// Takes exactly iSampleSize values from the generator with no trimming, so every draw
        /// reaches the population.
        /// </summary>
        private double[] GetArray(int iSampleSize, bool bLogNormal)
        {
            StatisticalBase oStats;

            // Select distribution based on bLogNormal
            // There is no outlyer reduction.  Simulation environment uses percentile subsetting to reduce outlyers
            oStats = StatisticalBase.StatisticsFactory(bLogNormal);

            // grab required random deviates
            double[] adValues = oStats.RandomGenerator(Mu, Sigma).Take(iSampleSize).ToArray();

            return adValues;
        }


        /// <summary>
        /// Draws extra values, drops the smallest and largest 5 percent, and returns the rest in
        /// draw order. Example: 100 requested gives iAv 5 and iSize 110, and trimming 5 from each
        /// end leaves 100. Convert.ToInt32 rounds halves to even, so 50 gives 2.5, then 2, and 50
        /// values are returned. Below 10 values iAv is 0 and nothing is cut.
        /// </summary>
        private double[] Get5PctCutArray(int iSampleSize, bool bLogNormal)
        {
            StatisticalBase oStats;

            List<KeyValuePair<int, double>> lstPop = new List<KeyValuePair<int, double>>();
            List<double> lstValues = new List<double>();

            // Select distribution based on bLogNormal
            oStats = StatisticalBase.StatisticsFactory(bLogNormal);

            // we are going to push into the array and remove the top and bottom 5% so we need to adjust
            // amount to grab by 10% to account for other samples that will be trimmed.

            //using 5 pct for specified outlyer method.
            int iAv = Convert.ToInt32(iSampleSize * 0.05);
            int iSize = Convert.ToInt32(iSampleSize + (iAv * 2));

            // grab required random deviates.
            double[] adValues = oStats.RandomGenerator(Mu, Sigma).Take(iSize).ToArray();

            // Sort by value, cut both ends, then restore the original order
            Array.ForEach(adValues, dVal => lstPop.Add(new KeyValuePair<int, double>(lstPop.Count + 1, dVal)));
            // Each key is the value's 1-based draw position, so after this value sort the extremes
            // sit at both ends.
            lstPop.Sort((kvFirst, kvNext) => kvFirst.Value.CompareTo(kvNext.Value));

            lstPop.RemoveRange(0, iAv);
            lstPop.RemoveRange(lstPop.Count - iAv, iAv);

            // Keys are unique, so sorting on them restores the original draw order exactly.
            lstPop.Sort((kvFirst, kvNext) => kvFirst.Key.CompareTo(kvNext.Key));

            lstPop.ForEach(kvElement => { lstValues.Add(kvElement.Value); });

            return lstValues.ToArray();
        }

        /// <summary>
        /// Passes the IsChauvenetOutlier test to RandomArray, and RandomArray reports its count
        /// through iLimitsHit; GetSampleArray passes m_iLimitsHit here, so the count lands directly
        /// in the field.
        /// </summary>
        private double[] GetChavernetLimitedArray(int iSampleSize, bool bLogNormal, ref int iLimitsHit)
        {
            StatisticalBase oStats;

            // Select distribution based on bLogNormal
            oStats = StatisticalBase.StatisticsFactory(bLogNormal);

            // pull the collection of random deviates applying the chauvanet principal
            double[] adValues = oStats.RandomArray(oStats.IsChauvenetOutlier, iSampleSize, Mu, Sigma, ref iLimitsHit);

            return adValues;
        }

        #endregion

        #region Properties

        /// <summary>
        /// Returns the key for the sample, which indicates the system that the sample came from
        /// </summary>
        public string Key
        {
            get { return(m_sKey); }
        }

        /// <summary>
        /// Returns mu for the grabbed sample
        /// </summary>
        public double Mu
        {
            get { return (m_dMu); }
        }

        /// <summary>
        /// Returns sigma for the grabbed sample
        /// </summary>
        public double Sigma
        {
            get { return (m_dSigma); }
        }

        /// <summary>
        /// Returns the mean for the grabbed sample if specified
        /// </summary>
        public double? Mean
        {
            get { return(m_ndMean); }
        }

        /// <summary>
        /// Returns the standard deviation for the grabbed sample if specified
        /// </summary>
        public double? StdDev
        {
            get { return (m_ndStdDev); }
        }

        /// <summary>
        /// When true, SampleSet multiplies each drawn value by RateToTimeFactor before any other
        /// scaling.
        /// </summary>
        public bool IsRate
        {
            get { return (m_bIsRate); }
            set { m_bIsRate = value; }
        }

        public double RateToTimeFactor
        {
            get { return (m_dRateToTimeFactor); }
            set { m_dRateToTimeFactor = value; }
        }

        /// <summary>
        /// For trouble samples SampleSet uses this as the chance that a drawn value is added at a
        /// given index; normal and total samples are created with 1.0.
        /// </summary>
        public double ProbabilityOfOccurance
        {
            get { return (m_dProbabilityOfOccurance); }
            set { m_dProbabilityOfOccurance = value; }
        }

        /// <summary>
        /// Shown in Export as "Number Of Resamples".
        /// </summary>
        public int LimitsHit
        {
            get { return (m_iLimitsHit); }
        }

        public int SamplesUsed
        {
            get { return (m_iSamplesUsed); }
            set { m_iSamplesUsed = value; }
        }

        #endregion

        #region Recording & Exporting methods

        /// <summary>
        /// Writes parameters first, then results from the last draw; rate factor, mean and standard
        /// deviation lines appear only when they apply.
        /// </summary>
        public string Export(int iIndent, bool bVerbose)
        {
            StringBuilder sb = new StringBuilder();

            sb.Append(Formatting.ObjectProperty(iIndent, "Key", Key));

            sb.Append(Formatting.ObjectProperty(iIndent, "Mu", Mu));
            sb.Append(Formatting.ObjectProperty(iIndent, "Sigma", Sigma));

            if (Mean.HasValue)  sb.Append(Formatting.ObjectProperty(iIndent, "Mean", Mean.Value));

            if (StdDev.HasValue)  sb.Append(Formatting.ObjectProperty(iIndent, "Std Dev", StdDev.Value));

            sb.Append(Formatting.ObjectProperty(iIndent, "Rate", IsRate));

            if (IsRate) sb.Append(Formatting.ObjectProperty(iIndent, "Rate To Time Factor", RateToTimeFactor));
            
            sb.Append(Formatting.ObjectProperty(iIndent, "Number Of Resamples", LimitsHit));

            // This is probability of an event occuring.
            sb.Append(Formatting.ObjectProperty(iIndent, "Prob. Of Occuring", Percentage.Create((ProbabilityOfOccurance * 100.0))));

            sb.Append(Formatting.ObjectProperty(iIndent, "Samples Used", SamplesUsed));

            sb.Append(Formatting.ObjectProperty(iIndent, "Mu Convergence", Percentage.Create((m_dMuConvergence * 100.0))));
            sb.Append(Formatting.ObjectProperty(iIndent, "Sigma Convergence", Percentage.Create((m_dSigmaConvergence * 100.0))));

            sb.AppendLine();

            sb.Append(Formatting.SectionHeader (iIndent, "Descriptive Statistics"));
            if (m_lstDescriptiveStatsOfPopulation != null)
            {
                for (int iLoop = 0; iLoop <= m_lstDescriptiveStatsOfPopulation.Count - 1; iLoop++)
                {
                    sb.Append(Formatting.Indent(iIndent + 1, "") + m_lstDescriptiveStatsOfPopulation[iLoop].ToString());
                }
            }

            return sb.ToString();
        }

        #endregion
    }
}
