/*
 * Groups a normal sample, an optional total sample and keyed trouble samples, and turns them into
 * same-length populations whose index i describes one simulated trial. GeneratePopulations sizes
 * all arrays and draws each sample. ProcessSampleArray then rescales every value and hands it to
 * an accumulate callback that writes into the normal, trouble or total array. The totals method
 * decides the path. Complex builds total as normal plus those trouble values that pass an
 * occurrence check, while Simple draws the total sample and derives trouble as total minus normal.
 * P-values, statistics and means are stored here for other code to set and read, Export renders
 * everything as text, and Dispose drops every reference.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace SOLVEREX.Libraries.GenAnalysis.MonteCarloSimulation
{
    #region UsingDirectives
    using SOLVEREX.Libraries.GenAnalysis.Statistics;
    using SOLVEREX.Libraries.GenAnalysis.TimeAnalysis;
    #endregion

    /// <summary>
    /// Dispose here only releases references, so the arrays and samples can be collected; there are
    /// no unmanaged resources.
    /// </summary>
    [Serializable]
    public class SampleSet : IExportableAnalysis, IDisposable
    {
        #region Private Data Members

        private string m_sKey;
        private string m_sDisplayName;
        /// <summary>
        /// Multiplies every processed value, but only when greater than zero, so zero or a negative
        /// value leaves values unscaled.
        /// </summary>
        private double m_dScalingFactor = 1.0;

        private bool m_bDisposed = false;

        #endregion

        #region Private Data Members (Serialized)

        /// <summary>
        /// The normal, trouble and total arrays are always reallocated together by InitializeArrays
        /// with one length, so the same index lines up across them.
        /// </summary>
        private double[] m_adNormalPopulation;
        private double[] m_adTroublePopulation;
        private double[] m_adTotalPopulation;

        private double[] m_adCumulativeNormalPopulation;
        private double[] m_adCumulativeTroublePopulation;
        private double[] m_adCumulativeTotalPopulation;

        private PValues m_dicCumulativePValues;
        private PValues m_dicDifferentialPValues;
        private PValues m_dicLocalPValues;

        private Sample m_oNormalSample;
        private Sample m_oTotalSample;
        /// <summary>
        /// Keyed by each trouble sample's own key; Dictionary.Add rejects a second sample with the
        /// same key.
        /// </summary>
        private Dictionary<string, Sample> m_dicTroubleSamples;
        /// <summary>
        /// Holds values of any type under a name; the typed accessors below convert on the way out.
        /// </summary>
        private Dictionary<string, object> m_dicCustomValues;

        private TAStatistics m_oNormalStats;
        private TAStatistics m_oTotalStats;
        #endregion

        #region Constructor(s)

        /// <summary>
        /// The trouble and custom dictionaries are created here so the add methods can be called
        /// right away; the normal and total samples stay null until created.
        /// </summary>
        public SampleSet(string sKey, string sDisplayName, double dScalingFactor, double dPopulationAdjustment = 0)
        {
            m_sKey = sKey;
            m_sDisplayName = sDisplayName;
            m_dScalingFactor = dScalingFactor;
            PopulationAdjustment = dPopulationAdjustment;

            m_dicTroubleSamples = new Dictionary<string, Sample>();

            m_dicCustomValues = new Dictionary<string, object>();
        }
        #endregion

        /// <summary>
        /// Scales every value of every sample in this set, normal included. This differs from
        /// Sample.ProbabilityOfOccurance, which decides whether a trouble value is added at all.
        /// </summary>
        public double ProbabilityOfOccurance { get; set; } = 1.0;

        #region Public Methods

        /// <summary>
        /// The size expression equals iSampleSize. Fresh arrays start at zero, which the trouble
        /// accumulation depends on, and they discard any previous run's results.
        /// </summary>
        public void InitializeArrays(int iSampleSize)
        {
            m_adNormalPopulation = new double[iSampleSize - 1 + 1];
            m_adTroublePopulation = new double[iSampleSize - 1 + 1];
            m_adTotalPopulation = new double[iSampleSize - 1 + 1];
            m_adCumulativeNormalPopulation = new double[iSampleSize - 1 + 1];
            m_adCumulativeTroublePopulation = new double[iSampleSize - 1 + 1];
            m_adCumulativeTotalPopulation = new double[iSampleSize - 1 + 1];
        }

        /// <summary>
        /// Order matters. Normal is processed first so that under Complex the total already holds
        /// the normal value before trouble values are added on top, and under Simple the trouble
        /// value is total minus an already filled normal. Complex never draws the total sample, and
        /// Simple never draws the trouble samples.
        /// </summary>
        internal void GeneratePopulations(int iSampleSize, bool bLogNormal, Enums.OutlyerMethod eOutlyerMethod, Enums.TotalsMethod eTotalsMethod)
        {
            InitializeArrays(iSampleSize);
            double[] adSample;

            // Each call gets its own zero array, since ProcessSampleArray rewrites it in place, so
            // the total pass does not start from the first pass's output. With the default
            // PopulationAdjustment of zero, every array ends up all zero.
            if (SkipSimulation)
            {
                // Setup an empty array.  populations will be set to zero but not affected by normal.
                adSample = new double[iSampleSize - 1 + 1];
                ProcessSampleArray(m_oNormalSample, adSample, eTotalsMethod, AccumulateNormalArray);
                adSample = new double[iSampleSize - 1 + 1];
                ProcessSampleArray(m_oTotalSample, adSample, eTotalsMethod, AccumulateTotalArray);
            }
            else
            {
                // Process the Normal Sample
                if (m_oNormalSample != null)
                {
                    // GetSampleArray also resets this sample's LimitsHit and refreshes its
                    // convergence figures.
                    adSample = m_oNormalSample.GetSampleArray(iSampleSize, bLogNormal, eOutlyerMethod);
                    ProcessSampleArray(m_oNormalSample, adSample, eTotalsMethod, AccumulateNormalArray);
                }

                // Process Trouble Samples
                if (eTotalsMethod == Enums.TotalsMethod.Complex)
                {

                    // Each trouble sample draws its own array, and values at the same index add
                    // into the same total and trouble slot.
                    foreach (Sample oSample in m_dicTroubleSamples.Values)
                    {

                        adSample = oSample.GetSampleArray(iSampleSize, bLogNormal, eOutlyerMethod);
                        ProcessSampleArray(oSample, adSample, eTotalsMethod, AccumulateTroubleArray);
                    }
                }

                // Process the Total Sample
                if (eTotalsMethod == Enums.TotalsMethod.Simple)
                {
                    // Without a total sample under Simple, the total and trouble arrays stay at
                    // zero.
                    if (m_oTotalSample != null)
                    {
                        adSample = m_oTotalSample.GetSampleArray(iSampleSize, bLogNormal, eOutlyerMethod);
                        ProcessSampleArray(m_oTotalSample, adSample, eTotalsMethod, AccumulateTotalArray);
                    }
                }

            }
        }

        /// <summary>
        /// Applies the transforms in a fixed order: rate conversion, scaling, set probability, then
        /// adjustment, which is itself never scaled. Example: 2.0 with factor 24 gives 48; scale
        /// 0.5 gives 24; probability 0.25 gives 6; adjustment 1 gives 7. It overwrites the caller's
        /// array before handing each index to oFunc.
        /// </summary>
        private void ProcessSampleArray(Sample oSample, double[] adSample, Enums.TotalsMethod eTotalsMethod, AccumulateArrayDelegate oFunc)
        {

            for (int i = 0; i <= adSample.Length - 1; i++)
            {
                // no outlyer treatment

                if (oSample != null && oSample.IsRate) adSample[i] = (adSample[i] * oSample.RateToTimeFactor);

                if (m_dScalingFactor > 0.0) adSample[i] *= m_dScalingFactor;

                if (ProbabilityOfOccurance != 1.0) adSample[i] *= ProbabilityOfOccurance;

                adSample[i] = adSample[i] + PopulationAdjustment;                

                oFunc(oSample, adSample, i, eTotalsMethod);
            }
        }

        /// <summary>
        /// Copies configuration only. Populations, p-values, statistics, means, Ignore and
        /// SkipSimulation start fresh on the clone, and SamplesUsed and convergence on the new
        /// samples start at zero. Custom values are added entry by entry, so reference-type values
        /// are shared with the original.
        /// </summary>
        public SampleSet Clone()
        {
            SampleSet oSSClone = new SampleSet(Key, DisplayName, m_dScalingFactor, PopulationAdjustment );
            oSSClone.StatisticalSource = StatisticalSource;
            oSSClone.ProbabilityOfOccurance = ProbabilityOfOccurance;

            foreach (KeyValuePair<string, object> kv in CustomValues)
                oSSClone.CustomValues.Add(kv.Key, kv.Value);

            Sample oNormalSample = NormalSample;
            if (oNormalSample != null)
                oSSClone.CreateNormalSample(oNormalSample.Key, oNormalSample.Mu, oNormalSample.Sigma, oNormalSample.Mean, oNormalSample.StdDev,
                oNormalSample.IsRate, oNormalSample.RateToTimeFactor);

            Sample oTotalSample = TotalSample;
            if (oTotalSample != null)
                oSSClone.CreateTotalSample(oTotalSample.Key, oTotalSample.Mu, oTotalSample.Sigma, oTotalSample.Mean, oTotalSample.StdDev,
                oTotalSample.IsRate, oTotalSample.RateToTimeFactor);

            foreach (KeyValuePair<string, Sample> kv in TroubleSamples())
            {
                Sample oSample = kv.Value;
                oSSClone.AddTroubleSample(oSample.Key, oSample.Mu, oSample.Sigma, oSample.Mean, oSample.StdDev, 
                    oSample.IsRate, oSample.RateToTimeFactor, oSample.ProbabilityOfOccurance);
            }

            return oSSClone;
        }

        /// <summary>
        /// Returns null for a type not listed or for p-values that were never set.
        /// </summary>
        public PValues GetPValues(Enums.PValueType eType)
        {
            PValues dicPValues = null;

            switch (eType)
            {
                case Enums.PValueType.Cumulative:
                    {
                        dicPValues = m_dicCumulativePValues;
                        break;
                    }
                case Enums.PValueType.Differential:
                    {
                        dicPValues = m_dicDifferentialPValues;
                        break;
                    }
                case Enums.PValueType.Local:
                    {
                        dicPValues = m_dicLocalPValues;
                        break;

                    }
            }

            return (dicPValues);
        }

        /// <summary>
        /// Lets ProcessSampleArray run one transform loop while the target arrays vary by caller.
        /// </summary>
        delegate void AccumulateArrayDelegate(Sample oSample, double[] adSample, int i, Enums.TotalsMethod eTotalsMethod);

        /// <summary>
        /// Under Complex, it also seeds total with the normal value so that trouble values
        /// accumulate on top of it.
        /// </summary>
        private void AccumulateNormalArray(Sample oSample, double[] adSample, int i, Enums.TotalsMethod eTotalsMethod)
        {
            m_adNormalPopulation[i] = adSample[i];

            if (eTotalsMethod == Enums.TotalsMethod.Complex)
                m_adTotalPopulation[i] = m_adNormalPopulation[i];
        }

        /// <summary>
        /// The occurrence check runs once per index per trouble sample. An accepted value is added
        /// to both total and trouble and counted in SamplesUsed, and a rejected one leaves both
        /// untouched. The += is correct only because InitializeArrays zeroed the arrays at the
        /// start of the run.
        /// </summary>
        private void AccumulateTroubleArray(Sample oSample, double[] adSample, int i, Enums.TotalsMethod eTotalsMethod)
        {
            

            if (StatisticalBase.WillItHappen(oSample.ProbabilityOfOccurance))
            {
                m_adTotalPopulation[i] += adSample[i];
                oSample.SamplesUsed += 1;
                m_adTroublePopulation[i] += adSample[i];
            }
        }

        /// <summary>
        /// Derives trouble from the normal value already written at this index. Example: total 12
        /// and normal 9 give trouble 3; a total below normal gives a negative trouble value, and
        /// without a normal sample trouble equals total.
        /// </summary>
        private void AccumulateTotalArray(Sample oSample, double[] adSample, int i, Enums.TotalsMethod eTotalsMethod)
        {
            m_adTotalPopulation[i] = adSample[i];
            m_adTroublePopulation[i] = m_adTotalPopulation[i] - m_adNormalPopulation[i];
        }

        #endregion 

        #region Normal Sample Helper Methods

        /// <summary>
        /// Replaces any existing normal sample, maps the LD arguments to Mu and Sigma, and fixes
        /// its probability at 1.0.
        /// </summary>
        public Sample CreateNormalSample(string sKey, double dMeanLD, double dStdDevLD, double? dMean, double? dStdDev,
            bool bIsRate, double dRateToTimeFactor)
        {
            m_oNormalSample = new Sample(sKey, dMeanLD, dStdDevLD, dMean, dStdDev, bIsRate, dRateToTimeFactor, 1.0);

            return m_oNormalSample;
        }

        /// <summary>
        /// Takes Mu and Sigma from MeanLD and StdDevLD and passes Mean and StdDev through
        /// unchanged.
        /// </summary>
        public Sample CreateNormalSample(string sKey, TAStatistics oStats, bool bIsRate, double dRateToTimeFactor )
        {
            return (CreateNormalSample(sKey, oStats.MeanLD.Value, oStats.StdDevLD.Value, oStats.Mean, oStats.StdDev, bIsRate, dRateToTimeFactor));
        }

        #endregion

        #region Total Sample Helper Methods

        /// <summary>
        /// Replaces any existing total sample; same parameter mapping and fixed 1.0 probability as
        /// the normal sample.
        /// </summary>
        public Sample CreateTotalSample(string sKey, double dMeanLD, double dStdDevLD, double? dMean, double? dStdDev, 
                                        bool bIsRate, double dRateToTimeFactor)
        {
            m_oTotalSample = new Sample(sKey, dMeanLD, dStdDevLD, dMean, dStdDev, bIsRate, dRateToTimeFactor, 1.0 );

            return m_oTotalSample;
        }

        public Sample CreateTotalSample(string sKey, TAStatistics oStats, bool bIsRate, double dRateToTimeFactor)
        {
            return (CreateTotalSample(sKey, oStats.MeanLD.Value, oStats.StdDevLD.Value, oStats.Mean, oStats.StdDev, bIsRate, dRateToTimeFactor));            
        }

        #endregion

        #region Trouble Sample Helper Methods

        /// <summary>
        /// Unlike the normal and total samples, the caller's probability is kept, and
        /// AccumulateTroubleArray uses it per index.
        /// </summary>
        public Sample AddTroubleSample(string sKey, double dMeanLD, double dStdDevLD, double? dMean, double? dStdDev, bool bIsRate, double dRateToTimeFactor, double dProbabilityOfOccurance )
        {
            Sample oSample = new Sample(sKey, dMeanLD, dStdDevLD, dMean, dStdDev, bIsRate, dRateToTimeFactor, dProbabilityOfOccurance);
            m_dicTroubleSamples.Add(sKey, oSample);
            return oSample;
        }

        public Sample AddTroubleSample(string sKey, TAStatistics oStats, bool bIsRate, double dRateToTimeFactor, double dProbabilityOfOccurance)
        {
            return(AddTroubleSample(sKey, oStats.MeanLD.Value, oStats.StdDevLD.Value, oStats.Mean, oStats.StdDev, bIsRate, dRateToTimeFactor, dProbabilityOfOccurance ));            
        }

        /// <summary>
        /// A key that is not present is ignored.
        /// </summary>
        public void RemoveTroubleSample(string sKey)
        {
            if (m_dicTroubleSamples.ContainsKey(sKey))
                m_dicTroubleSamples.Remove(sKey);
        }

        public void ClearTroubleSamples()
        {
            m_dicTroubleSamples.Clear();
        }

        #endregion

        #region Sample Accessor Methods

        public Sample NormalSample  { get { return( m_oNormalSample ); } }
        public Sample TotalSample    { get { return (m_oTotalSample); } }

        public Dictionary<string, Sample> TroubleSamples()
        {
            return (m_dicTroubleSamples);
        }

        #endregion

        #region Custom Properties (Accessor Methods)

        public void AddCustomValue(string sName, double dValue)
        {
            AddCustomValue<double>(sName, dValue);
        }

        /// <summary>
        /// Adds or overwrites, so the last value stored under a name wins.
        /// </summary>
        public void AddCustomValue<T>(string sName, T oVal)
        {
            if (m_dicCustomValues.ContainsKey(sName))
                m_dicCustomValues[sName] = oVal; 
            else
                m_dicCustomValues.Add(sName, oVal);            
        }

        public void RemoveCustomValue(string sName)
        {
            if (m_dicCustomValues.ContainsKey(sName))
                m_dicCustomValues.Remove(sName);
        }

        public bool TryGetCustomValue(string sName, ref double dValue)
        {
            return (TryGetCustomValue<double>(sName, ref dValue));
        }

        /// <summary>
        /// Value is reset to default first, so a false return always leaves default(T). The stored
        /// object goes through Globals.SafeCType with default(T) as the fallback, and the null
        /// check covers a dictionary dropped by Dispose or replaced through CustomValues.
        /// </summary>
        public bool TryGetCustomValue<T>(string sName, ref T Value)
        {
            bool bRetVal = false;
            Value = default(T);
            if (m_dicCustomValues != null && m_dicCustomValues.ContainsKey(sName))
            {
                Value = Globals.SafeCType<T>(m_dicCustomValues[sName], default(T) ); 
                bRetVal = true;
            }
            return (bRetVal);
        }

        public void ClearCustomValues()
        {
            m_dicCustomValues.Clear();
        }

        /// <summary>
        /// Non-nullable value types get a new zeroed instance and everything else gets null; for
        /// example, typeof(int) gives 0, while typeof(int?) and typeof(string) give null.
        /// </summary>
        public object GetDefaultValue(Type t)
        {
            if (t.IsValueType && Nullable.GetUnderlyingType(t) == null)
                return System.Activator.CreateInstance(t);
            else
                return null;
        }

        #endregion

        #region Properties

        public string Key { get { return( m_sKey ); } set { m_sKey = value; } }
        public string DisplayName { get { return( m_sDisplayName ); } set { m_sDisplayName = value;  } }

        public string StatisticalSource { get; set; }

        /// <summary>
        /// Added to every processed value after all scaling.
        /// </summary>
        public double PopulationAdjustment { get; set; }

        #region Results Marshalling Flags

        /// <summary>
        /// In this class it is only reported by Export.
        /// </summary>
        public bool Ignore { get; set; }
        /// <summary>
        /// When set, GeneratePopulations draws nothing and pushes a zero array through the normal
        /// and total paths instead.
        /// </summary>
        public bool SkipSimulation { get; set; }

        #endregion  // Results Marshalling flags
        
        #region Simulation Results

        public double[] NormalPopulation        { get { return (m_adNormalPopulation); } }
        public double[] TotalPopulation         { get { return (m_adTotalPopulation); } }
        public double[] TroublePopulation       { get { return (m_adTroublePopulation); } }

        public double[] CumulativeNormalPopulation { get { return(m_adCumulativeNormalPopulation); } }
        public double[] CumulativeTotalPopulation  { get { return(m_adCumulativeTotalPopulation); } }
        public double[] CumulativeTroublePopulation { get { return(m_adCumulativeTroublePopulation); } }
        
        /// <summary>
        /// Reports Ready as soon as InitializeArrays has allocated the arrays, even before any
        /// values are written; after Dispose it reports NotRun again.
        /// </summary>
        public Enums.SimulationState SimulationState
        {
            get
            {
                Enums.SimulationState eState = Enums.SimulationState.NotRun;

                if (m_adNormalPopulation != null && m_adTroublePopulation != null )
                    eState = Enums.SimulationState.Ready;

                return (eState);
            }
        }

        public PValues DifferentialPValues 
        { 
            get { return (m_dicDifferentialPValues); } 
            set { m_dicDifferentialPValues = value; } 
        }

        public PValues CumulativePValues 
        { 
            get { return (m_dicCumulativePValues); } 
            set { m_dicCumulativePValues = value; } 
        }

        public PValues LocalPValues
        {
            get { return (m_dicLocalPValues); }
            set { m_dicLocalPValues = value; }
        }

        public TAStatistics NormalStats { get { return (m_oNormalStats); } set { m_oNormalStats = value;  } }
        public TAStatistics TotalStats { get { return (m_oTotalStats); } set { m_oTotalStats = value;  } }

        /// <summary>
        /// Only the two differential means appear in Export; the cumulative means are just stored.
        /// </summary>
        public double NormalDifferentialMean { get; set; }
        public double TotalDifferentialMean { get; set; }
        public double CumulativeNormalMean { get; set; }
        public double CumulativeTotalMean { get; set; }

        /// <summary>
        /// Replacing this dictionary also changes what the custom value methods and Clone read
        /// from.
        /// </summary>
        public Dictionary<string, object> CustomValues { get { return (m_dicCustomValues); } set { m_dicCustomValues = value; } }

        #endregion
        
        #endregion

        #region Recording & Exporting methods

        /// <summary>
        /// Writes a header and scalar properties, then statistics, optional populations, p-values
        /// and each sample's own export. Sections that are null are skipped.
        /// </summary>
        public string Export(int iIndent, bool bVerbose)
        {
            StringBuilder sb = new StringBuilder();
            int iLoop;
            string sPopulation;

            sb.Append(Formatting.ObjectHeader(iIndent, "Sample Set"));
            sb.Append(Formatting.ObjectProperty(iIndent, "Display Name", DisplayName));
            sb.Append(Formatting.ObjectProperty(iIndent, "Key", Key));
            sb.Append(Formatting.ObjectProperty(iIndent, "Statistical Source", StatisticalSource));
            
            sb.Append(Formatting.ObjectProperty(iIndent, "Ignored", Ignore));
            sb.Append(Formatting.ObjectProperty(iIndent, "Simulation State", SimulationState.ToString()));

            sb.Append(Formatting.ObjectProperty(iIndent, "Has Normal Samples", (NormalSample == null) ? false : true));
            sb.Append(Formatting.ObjectProperty(iIndent, "Has Total Samples", (TotalSample == null) ? false : true));

            sb.Append(Formatting.ObjectProperty(iIndent, "Trouble Samples", TroubleSamples().Count));

            foreach (KeyValuePair<string, object> kp in CustomValues)
                sb.Append(Formatting.ObjectProperty(iIndent, kp.Key, kp.Value));

            if (NormalStats != null)
            {
                sb.Append(Formatting.SectionHeader(iIndent, "Normal Stats"));
                sb.Append(NormalStats.Export(iIndent + 1, bVerbose));

                sb.Append(Formatting.ObjectProperty(iIndent + 1, "Diff. Normal Mean", NormalDifferentialMean));

                sb.AppendLine();
            }

            if (TotalStats != null)
            {
                sb.Append(Formatting.SectionHeader(iIndent, "Total Stats"));
                sb.Append(TotalStats.Export(iIndent + 1, bVerbose));
                sb.AppendLine();
                sb.Append(Formatting.ObjectProperty(iIndent + 1, "Diff. Total Mean", TotalDifferentialMean));
                sb.AppendLine();
            }

            // Verbose mode lists every population value to two decimals, separated by " , ", in
            // index order.
            if (bVerbose)
            {
                sPopulation = "";
                if (NormalPopulation != null)
                {
                    foreach (double dVal in NormalPopulation)
                    {
                        if (sPopulation != "")
                            sPopulation += " , ";
                        sPopulation += dVal.ToString("0.00");
                    }
                }

                sb.Append(Formatting.ObjectProperty(iIndent, "Normal Population", sPopulation));

                sPopulation = "";
                if (TotalPopulation != null)
                {
                    foreach (double dVal in TotalPopulation)
                    {
                        if (sPopulation != "")
                            sPopulation += " , ";
                        sPopulation += dVal.ToString("0.00");
                    }
                }
                sb.Append(Formatting.ObjectProperty(iIndent, "Total Population", sPopulation));

                sPopulation = "";
                if (TroublePopulation != null)
                {
                    foreach (double dVal in TroublePopulation )
                    {
                        if (sPopulation != "")
                            sPopulation += " , ";
                        sPopulation += dVal.ToString("0.00");
                    }
                }
                sb.Append(Formatting.ObjectProperty(iIndent, "Trouble Population", sPopulation));
            }        

            if (DifferentialPValues != null)
            {
                sb.Append(Formatting.SectionHeader(iIndent, "Differential P-Values"));
                sb.Append(DifferentialPValues.Export(iIndent + 1, bVerbose));
                sb.AppendLine();
            }

            if (LocalPValues != null)
            {
                sb.Append(Formatting.SectionHeader(iIndent, "Local P-Values"));
                sb.Append(LocalPValues.Export(iIndent + 1, bVerbose));
                sb.AppendLine();
            }

            if (CumulativePValues != null)
            {
                sb.Append(Formatting.SectionHeader(iIndent, "Cumulative P-Values"));
                if (CumulativePValues == null)
                    sb.AppendLine(Formatting.Indent(iIndent + 1, "") + "Cumulative P-Values was 'Nothing'. SampleSet is probably Ignored." + System.Environment.NewLine);
                else
                    sb.AppendLine(CumulativePValues.Export(iIndent + 1, bVerbose));
            }
            sb.AppendLine();

            // Without a normal sample, an indented placeholder line is written instead of the
            // section.
            if (m_oNormalSample != null)
            {
                sb.Append(Formatting.ObjectHeader(iIndent, "Normal Sample"));
                sb.AppendLine(m_oNormalSample.Export(iIndent + 1, bVerbose));
            }
            else
                sb.AppendLine(Formatting.Indent(iIndent + 1, "No Sample Exists"));

            // Trouble samples are exported in the dictionary's enumeration order.
            sb.Append(Formatting.CollectionHeader(iIndent, "Trouble Samples", m_dicTroubleSamples.Count));
            foreach (Sample oSample in m_dicTroubleSamples.Values)
            {
                sb.AppendLine(oSample.Export(iIndent + 1, bVerbose));
            }

            if (m_oTotalSample != null)
            {
                sb.Append(Formatting.ObjectHeader(iIndent, "Total Sample"));
                sb.AppendLine(m_oTotalSample.Export(iIndent + 1, bVerbose));
            }
            else
                sb.AppendLine(Formatting.Indent(iIndent + 1, "No Sample Exists"));

            sb.Append(Formatting.ObjectFooter(iIndent));

            return sb.ToString();
        }

        #endregion
        
        #region IDisposable Support
        
        /// <summary>
        /// m_bDisposed makes the release run only once. Clearing the references lets the large
        /// arrays be collected while this object is still reachable.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!m_bDisposed)
            {
                if (disposing)
                {
                    m_adNormalPopulation = null;
                    m_adTroublePopulation = null;
                    m_adTotalPopulation = null;

                    m_adCumulativeNormalPopulation = null;
                    m_adCumulativeTroublePopulation = null;
                    m_adCumulativeTotalPopulation = null;

                    m_dicCumulativePValues = null;
                    m_dicDifferentialPValues = null;
                    m_dicLocalPValues = null;

                    m_oNormalSample = null;
                    m_oTotalSample = null;
                    m_dicTroubleSamples = null;
                    m_dicCustomValues = null;

                    m_oNormalStats = null;
                    m_oTotalStats = null;
                }

                GC.Collect();
            }

            m_bDisposed = true;

        }

        /// <summary>
        /// Calls the release with disposing true, so all references are dropped.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
        }

        #endregion

    }
}
