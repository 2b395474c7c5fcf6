/*
 * Collects the events of one case and keeps running sums as each event is merged: normal time,
 * trouble time, overall total, and trouble time per trouble key. Every merged event goes into the
 * full event list and into exactly one of the normal or trouble lists. A case can be flagged
 * Excluded and given free-text reasons, and the report then leaves it out of counts and
 * statistics. Export writes the sums, the event table, the per-key trouble sums and any reasons.
 */
using System;
using System.Collections.Generic;
using System.Text;

namespace SOLVEREX.Libraries.GenAnalysis.TimeAnalysis
{
    /// <summary>
    /// A Time Analysis Case is the most basic organizational unit of data for
    /// a Time Analysis. While it may consist of a single event, it may also
    /// consist of many events that, when grouped together and rolled up, compose
    /// a case of multiple events.
    /// </summary>
    public class TACase : IExportableAnalysis
    {
        public string DisplayName { get; set; }
        public string ReportKey { get; set; }
        public List<string> CaseKeys { get;  }

        private List<TAEvent> m_oEvents;
        private List<TAEvent> m_oNormalEvents;
        private List<TAEvent> m_oTroubleEvents;
        /// <summary>
        /// Keyed by trouble key. A key appears only after an event with that key has been merged,
        /// so an empty dictionary means the case had no trouble.
        /// </summary>
        private Dictionary<string, TAMetric> m_oTroubleDurations;
        private List<string> m_lstExclusionReasons;

        public TAMetric Normal { get; set; }
        public TAMetric Trouble { get; set; }
        public TAMetric Total { get; set; }

        public bool Excluded { get; set; }

        public TACase(
            string sDisplayName,
            string sReportKey,
            IEnumerable<string> caseKeys)
        {
            CaseKeys = new List<string>(caseKeys);
            DisplayName = sDisplayName;
            ReportKey = sReportKey;
            
            m_oTroubleDurations = new Dictionary<string, TAMetric>();
            m_oEvents = new List<TAEvent>();
            m_oNormalEvents = new List<TAEvent>();
            m_oTroubleEvents = new List<TAEvent>();
            m_lstExclusionReasons = new List<string>();

            // All three sums start as zero durations with no divisor, so a case with no events
            // exports as 0.
            Normal = new TAMetric(0, null);
            Trouble = new TAMetric(0, null);
            Total = new TAMetric(0, null);
        }

        public void MergeEvent(TAEvent oEvent)
        {
            if (oEvent.IsTrouble)
            {
                // Each += builds a fresh TAMetric, so the event's own metric object is never
                // altered, even when it was the first value stored for a key.
                Trouble += oEvent.Metric;
                // Example: trouble events with key X of 5 and 7 and one with key Y of 3 leave X at
                // 12, Y at 3 and Trouble at 15.
                if (m_oTroubleDurations.ContainsKey(oEvent.TroubleKey))
                    m_oTroubleDurations[oEvent.TroubleKey] += oEvent.Metric;
                else
                    m_oTroubleDurations.Add(oEvent.TroubleKey, oEvent.Metric);
                m_oTroubleEvents.Add(oEvent);
            }
            else
            {
                Normal += oEvent.Metric;
                m_oNormalEvents.Add(oEvent);
            }
            // Total takes both normal and trouble events, so for durations Total equals Normal
            // plus Trouble.
            Total += oEvent.Metric;
            m_oEvents.Add(oEvent);
        }

        public void AddReason(string sReason)
        {
            m_lstExclusionReasons.Add(sReason);
        }

        /// <summary>
        /// Gives an empty string when no reason has been added.
        /// </summary>
        public string ExclusionReasons
        {
            get
            {
                return string.Join(",", m_lstExclusionReasons.ToArray());
            }
        }

        public bool HasTroubleTime
        {
            get
            {
                return m_oTroubleDurations.Count > 0;
            }
        }

        /// <summary>
        /// Returns the dictionary the case itself updates, and the report reads it to build per-key
        /// statistics and trouble counts.
        /// </summary>
        public Dictionary<string, TAMetric> TroubleDurations
        {
            get
            {
                return m_oTroubleDurations;
            }
        }

        public List<TAEvent> Events
        {
            get
            {
                return m_oEvents;
            }
        }

        public List<TAEvent> NormalEvents
        {
            get
            {
                return m_oNormalEvents;
            }
        }

        public List<TAEvent> TroubleEvents
        {
            get
            {
                return m_oTroubleEvents;
            }
        }

        /// <summary>
        /// Keys are joined with '|', and TACaseList in turn joins these strings with ';'.
        /// </summary>
        public string CaseKey
        {
            get
            {
                return string.Join("|", CaseKeys.ToArray());
            }
        }

        public string Export(int iIndent, bool bVerbose)
        {
            StringBuilder sbExport = new StringBuilder();
            // Only the first event row carries the column headers.
            bool bHeaders = true;
            sbExport.Append(Formatting.ObjectHeader(iIndent, "Time Analysis Case"));
            sbExport.Append(Formatting.ObjectProperty(iIndent, "Report Key", ReportKey));
            sbExport.Append(Formatting.ObjectProperty(iIndent, "Case Key", CaseKey));
            sbExport.Append(Formatting.ObjectProperty(iIndent, "Normal Duration", Normal));
            sbExport.Append(Formatting.ObjectProperty(iIndent, "Trouble Duration", Trouble));
            sbExport.Append(Formatting.ObjectProperty(iIndent, "Excluded", Excluded));
            sbExport.AppendLine();
            sbExport.Append(Formatting.CollectionHeader(iIndent, "Events", m_oEvents.Count));
            foreach (TAEvent oEvent in m_oEvents)
            {
                sbExport.Append(oEvent.Export(iIndent + 1, bVerbose, bHeaders));
                bHeaders = false;
            }
            sbExport.AppendLine();
            sbExport.Append(Formatting.CollectionHeader(iIndent, "Trouble Durations", m_oTroubleDurations.Count));
            foreach (string sKey in m_oTroubleDurations.Keys)
                sbExport.Append(Formatting.ObjectProperty(iIndent + 1, sKey, m_oTroubleDurations[sKey]));
            sbExport.AppendLine();
            // The reasons section is written only when at least one reason exists, while the
            // events and trouble sections always appear.
            if (m_lstExclusionReasons.Count > 0)
            {
                sbExport.Append(Formatting.CollectionHeader(iIndent, "Exclusion Reasons", m_lstExclusionReasons.Count));
                foreach (string sReason in m_lstExclusionReasons)
                    sbExport.Append(Formatting.ObjectProperty(iIndent + 1, "Reason", sReason));
                sbExport.AppendLine();
            }
            return sbExport.ToString();
        }
    }
}
