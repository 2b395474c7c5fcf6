/*
 * Holds the cases for one subject and derives from them the report's statistics and trouble
 * counts. Cases are added through the Cases list, each already filled by TACase.MergeEvent.
 * GenerateStatistics then walks the included cases and feeds the normal, total and per-trouble-key
 * sums into their TAMetricStatistics objects. It must run before the statistics are read or
 * exported. The count and percentage members read the cases on every call, so they always reflect
 * the current Excluded flags. Dispose releases the statistics objects the report owns.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace SOLVEREX.Libraries.GenAnalysis.TimeAnalysis
{
    /// <summary>
    /// A Time Analysis Report represents a singular subject to be reported
    /// on. Each of the constituents merge into either Normal or Trouble 
    /// Events, as well as Event duration Statistics.
    /// </summary>
    public class TAReport : IDisposable, IExportableAnalysis
    {
        private List<TACase> m_lstCases;
        private TAMetricStatistics m_oNormalStats;
        private TAMetricStatistics m_oTotalStats;
        /// <summary>
        /// One statistics object per trouble key seen in any included case, created on demand while
        /// statistics are generated.
        /// </summary>
        private Dictionary<string, TAMetricStatistics> m_dicTroubleStats;
        public string Key { get; set; }
        public string DisplayName { get; set; }

        /// <summary>
        /// Not used in any calculation or in Export; it is left for callers to fill and read.
        /// </summary>
        public Dictionary<string, object> CustomProperties = new Dictionary<string, object>();

        public TAReport(string sKey, string sDisplayName)
        {
            Key = sKey;
            DisplayName = sDisplayName;
            m_lstCases = new List<TACase>();
            m_oNormalStats = new TAMetricStatistics();
            m_oTotalStats = new TAMetricStatistics();
            m_dicTroubleStats = new Dictionary<string, TAMetricStatistics>();
        }

        /// <summary>
        /// IsValid starts true and HadMinimumCases starts false. Neither affects any calculation
        /// here; both are only exported.
        /// </summary>
        public bool IsValid { get; set; } = true;

        public bool HadMinimumCases { get; set; }

        /// <summary>
        /// Example: included cases with normal sums 10 and 20 add two values to the normal set. If
        /// only the second had trouble key X of 4, the X set holds just 4, because a case without a
        /// key adds nothing, not a zero, to that key's statistics.
        /// </summary>
        public void GenerateStatistics(bool bLogNormal)
        {
            m_oNormalStats.Clear();
            m_oTotalStats.Clear();
            foreach (TAMetricStatistics oOldStat in m_dicTroubleStats.Values)
                oOldStat.Dispose();
            m_dicTroubleStats.Clear();
            foreach (TACase oCase in m_lstCases)
            {
                // Excluded cases feed no statistics, which matches the IncludedCases count used by
                // the probability and percentage members.
                if (oCase.Excluded == false)
                {
                    m_oNormalStats.Add(oCase.Normal);
                    foreach (string sTrouble in oCase.TroubleDurations.Keys)
                    {
                        TAMetricStatistics oStat = null;
                        if (m_dicTroubleStats.TryGetValue(sTrouble, out oStat) == false)
                        {
                            oStat = new TAMetricStatistics();
                            m_dicTroubleStats.Add(sTrouble, oStat);
                        }
                        oStat.Add(oCase.TroubleDurations[sTrouble]);
                    }
                    m_oTotalStats.Add(oCase.Total);
                }
            }
            // Each set is built after the loop, so it is built once from its full list of values.
            m_oNormalStats.PopulateStats(bLogNormal);
            m_oTotalStats.PopulateStats(bLogNormal);
            foreach (string sKey in m_dicTroubleStats.Keys)
                m_dicTroubleStats[sKey].PopulateStats(bLogNormal);
        }

        public override string ToString()
        {
            return this.Export(1, true);
        }

        public int IncludedCases
        {
            get
            {
                return m_lstCases.FindAll(
                    oTACase => oTACase.Excluded == false).Count;
            }
        }

        public int ExcludedCases
        {
            get
            {
                return m_lstCases.FindAll(
                    oTACase => oTACase.Excluded).Count;
            }
        }

        /// <summary>
        /// Example: 3 of 12 included cases with key X gives 0.25. With no included cases both
        /// counts are 0, and the double division gives NaN.
        /// </summary>
        public double ProbabilityofTroubleOccurance(string sTroubleKey)
        {
            return ((double)this.CasesWithTrouble(sTroubleKey) /
                (double)this.IncludedCases); 
        }

        public int CasesWithTrouble(string sTroubleKey)
        {
            return m_lstCases.FindAll(oTACase => 
                oTACase.Excluded == false &&
                oTACase.TroubleDurations.ContainsKey(sTroubleKey)).Count;
        }

        /// <summary>
        /// Counts included cases that have at least one trouble key of any kind.
        /// </summary>
        public int CasesWithTrouble()
        {
            return m_lstCases.FindAll(oTACase => 
                oTACase.Excluded == false &&
                oTACase.TroubleDurations.Count > 0).Count;
        }

        /// <summary>
        /// Example: 2 of 8 included cases with trouble gives 25. With no included cases it reports
        /// 100 instead of dividing.
        /// </summary>
        public float PercentWithTrouble
        {
            get
            {
                float fValue = 100;
                if (this.IncludedCases > 0)
                    fValue = Convert.ToSingle(((double)this.CasesWithTrouble() /
                        (double)this.IncludedCases) * 100);
                return fValue;
            }
        }

        public int CasesWithoutTrouble
        {
            get
            {
                return m_lstCases.FindAll(oTACase => 
                    oTACase.Excluded == false &&
                    oTACase.TroubleDurations.Count == 0).Count;
            }
        }

        /// <summary>
        /// Same pattern: 6 of 8 gives 75, and 100 when there are no included cases, so with no
        /// cases both percentages read 100.
        /// </summary>
        public float PercentWithoutTrouble
        {
            get
            {
                float fValue = 100;
                if (this.IncludedCases > 0)
                    fValue = Convert.ToSingle(((double)this.CasesWithoutTrouble /
                        (double)this.IncludedCases) * 100);
                return fValue;
            }
        }

        public TAMetricStatistics NormalStatistics
        {
            get
            {
                return m_oNormalStats;
            }
        }

        public TAMetricStatistics TotalStatistics
        {
            get
            {
                return m_oTotalStats;
            }
        }

        public Dictionary<string, TAMetricStatistics> TroubleStatistics
        {
            get
            {
                return m_dicTroubleStats;
            }
        }

        /// <summary>
        /// Returns the report's own list. Adding or removing cases here changes every count at
        /// once, but changes the statistics only after GenerateStatistics runs again.
        /// </summary>
        public List<TACase> Cases
        {
            get
            {
                return m_lstCases;
            }
        }

        public bool ContainRateCases
        {
            get
            {
                // If any events inside of this report are rates then we consider them all rates
                return m_lstCases.Any(c => c.Events.Any(e => e.Metric.IsRate()));
            }
        }

        #region IDisposable Support
        private bool disposedValue = false;

        /// <summary>
        /// Disposes the owned statistics objects and empties the trouble dictionary; the flag makes
        /// a second call do nothing.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                if (disposing)
                {
                    if (m_oNormalStats != null)
                        m_oNormalStats.Dispose();
                    if (m_oTotalStats != null)
                        m_oTotalStats.Dispose();
                    foreach (TAMetricStatistics oTroubleStat in m_dicTroubleStats.Values)
                        oTroubleStat.Dispose();
                    if (m_dicTroubleStats != null)
                        m_dicTroubleStats.Clear();
                }
            }
            disposedValue = true;
        }

        // This code added to correctly implement the disposable pattern.
        public void Dispose()
        {
            Dispose(true);
        }
        #endregion

        /// <summary>
        /// Reads the normal and total statistics as last generated, so GenerateStatistics must have
        /// run first or the nested exports meet null statistics.
        /// </summary>
        public string Export(int iIndent, bool bVerbose)
        {
            System.Text.StringBuilder sbExport = new System.Text.StringBuilder();
            sbExport.Append(Formatting.ObjectHeader(iIndent, "Time Analysis Report"));
            sbExport.Append(Formatting.ObjectProperty(iIndent, "Display Name", DisplayName));
            sbExport.Append(Formatting.ObjectProperty(iIndent, "Key", Key));
            sbExport.Append(Formatting.ObjectProperty(iIndent, "Is Valid", IsValid));
            sbExport.Append(Formatting.ObjectProperty(iIndent, "Had Min. Cases", HadMinimumCases));
            sbExport.AppendLine();
            sbExport.Append(Formatting.SectionHeader(iIndent, "Normal Stats"));
            sbExport.Append(m_oNormalStats.Export(iIndent + 1, bVerbose));
            sbExport.AppendLine();
            sbExport.Append(Formatting.SectionHeader(iIndent, "Total Stats"));
            sbExport.Append(m_oTotalStats.Export(iIndent + 1, bVerbose));
            sbExport.AppendLine();
            // Trouble sections follow the dictionary's key order, and then every case is written,
            // excluded ones included.
            foreach (string sTroubleKey in m_dicTroubleStats.Keys)
            {
                TAMetricStatistics oStats = m_dicTroubleStats[sTroubleKey];
                sbExport.Append(Formatting.ObjectHeader(iIndent, "Trouble (" + sTroubleKey + ") Stats"));
                sbExport.Append(oStats.Export(iIndent + 1, bVerbose));
                sbExport.AppendLine();
            }
            sbExport.Append(Formatting.CollectionHeader(iIndent, "Cases", m_lstCases.Count));
            foreach (TACase oCase in m_lstCases)
                sbExport.Append(oCase.Export(iIndent + 1, bVerbose));
            sbExport.AppendLine();
            return sbExport.ToString();
        }
    }
}
