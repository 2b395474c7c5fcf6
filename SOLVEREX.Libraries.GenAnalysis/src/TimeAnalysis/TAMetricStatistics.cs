/*
 * Gathers metrics one at a time and, on request, turns them into two statistics sets: one over
 * each metric's rate and one over its raw duration. Callers Add every metric, call PopulateStats,
 * and then read Rate and Duration or call Export. Until PopulateStats runs, both sets are null,
 * and Clear returns the object to that state. Dispose only empties the collected values.
 */
using System;
using System.Collections.Generic;
using SOLVEREX.Libraries.GenAnalysis.Statistics;

namespace SOLVEREX.Libraries.GenAnalysis.TimeAnalysis
{
    /// <summary>
    /// Time Analysis Metric Statistics or TAMetricStatistics is a utility
    /// class used for managing the combination of metrics with durations and 
    /// rates and providing a single point of termination for statistics.
    /// </summary>
    public class TAMetricStatistics : IDisposable, IExportableAnalysis
    {
        /// <summary>
        /// The two lists grow in step, one entry per added metric, so index i in each refers to the
        /// same metric.
        /// </summary>
        private List<double> m_lstRateValues = new List<double>();
        private List<double> m_lstDurationValues = new List<double>();

        private TAStatistics m_oRate;
        private TAStatistics m_oDuration;

        public TAStatistics Rate
        {
            get
            {
                return m_oRate;
            }
        }

        public TAStatistics Duration
        {
            get
            {
                return m_oDuration;
            }
        }

        public void Add(TAMetric oMetric)
        {
            // A metric without a positive divisor adds its duration to the rate list as well, so
            // plain durations appear the same in both sets.
            m_lstRateValues.Add(oMetric.Rate());
            m_lstDurationValues.Add(oMetric.Duration());
        }

        public void PopulateStats(bool bLogNormal)
        {
            // The arrays are snapshots, so metrics added after this call change nothing until
            // PopulateStats runs again.
            m_oRate = new TAStatistics(m_lstRateValues.ToArray(), bLogNormal);
            m_oDuration = new TAStatistics(m_lstDurationValues.ToArray(), bLogNormal);
        }

        public void Clear()
        {
            m_lstRateValues.Clear();
            m_lstDurationValues.Clear();
            m_oRate = null;
            m_oDuration = null;
        }

        public override string ToString()
        {
            return this.Export(1, true);
        }

        #region IDisposable Support
        private bool disposedValue = false;

        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                if (disposing)
                {
                    if (m_lstRateValues != null)
                        m_lstRateValues.Clear();
                    if (m_lstDurationValues != null)
                        m_lstDurationValues.Clear();
                }
            }
            // The flag is set after the first call, so later calls do nothing.
            disposedValue = true;
        }

        // This code added to correctly implement the disposable pattern.
        public void Dispose()
        {
            Dispose(true);
        }
        #endregion

        public string Export(int iIndent, bool bVerbose)
        {
            System.Text.StringBuilder sbExport = new System.Text.StringBuilder();
            sbExport.Append(Formatting.SectionHeader(iIndent, "Rates"));
            sbExport.Append(m_oRate.Export(iIndent + 1, bVerbose));
            sbExport.AppendLine();
            sbExport.Append(Formatting.SectionHeader(iIndent, "Durations"));
            sbExport.Append(m_oDuration.Export(iIndent + 1, bVerbose));
            sbExport.AppendLine();
            return sbExport.ToString();
        }

    }
}
