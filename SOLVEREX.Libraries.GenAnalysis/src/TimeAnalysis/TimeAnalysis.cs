/*
 * Groups user-supplied timing events into cases and cases into reports, flags outlier cases, then
 * has each report compute its statistics. Callers add events through the AddEvent overloads, set
 * the rule and distribution properties, and call Calculate. Calculate merges events into cases
 * only once, then rebuilds the report dictionary and the trouble-key list from those cases on
 * every call. Reports, trouble keys and the export all reflect the last Calculate call.
 * ClearEvents empties events, cases and reports together so a fresh run can start.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using SOLVEREX.Libraries.GenAnalysis.Statistics;

namespace SOLVEREX.Libraries.GenAnalysis.TimeAnalysis
{
    public class TimeAnalysis : IDisposable, IExportableAnalysis
    {
        /// <summary>
        /// Selects how MergeCases groups events. Case_Consecutive only joins events that arrive
        /// back to back with the same report key and case key. Case_Any joins every event sharing
        /// that pair, wherever it appears in the list.
        /// </summary>
        public enum eEventMergeStrategy
        {
            Case_Consecutive = 1,
            Case_Any = 2
        };

        /// <summary>
        /// Cases produced by the last merge; MergeCases skips merging while this list is non-empty.
        /// </summary>
        private List<TACase> m_lstCases = null;
        /// <summary>
        /// Reports keyed by report key; null until the first Calculate.
        /// </summary>
        private Dictionary<string, TAReport> m_dicReports = null;
        /// <summary>
        /// Every trouble key found in any report's trouble statistics, rebuilt on each Calculate. A
        /// key is added once per report that has it, so the same key can appear more than once.
        /// </summary>
        private List<string> m_lstKnownTroubleKeys = null;

        // External, user-provided events
        protected List<TAEvent> m_lstEvents = null;

        // User-provided data/specifications
        public eEventMergeStrategy EventMergeStrategy { get; set; } = eEventMergeStrategy.Case_Consecutive;

        /// <summary>
        /// Passed both to the Chauvenet limit calculation and to each report's GenerateStatistics
        /// to choose the log-normal over the normal distribution.
        /// </summary>
        public bool UseLogNormal { get; set; } = true;

        /// <summary>
        /// Each Apply flag turns on one exclusion or validity rule in BuildTimeAnalysisReports. A
        /// case with a negative normal time is excluded regardless of these flags.
        /// </summary>
        public bool ApplyMinCasesRule { get; set; } = false;
        public bool ApplyChauvenetRule { get; set; } = false;
        public bool Apply0NormalTimeRule { get; set; } = false;
        public bool ApplyMaxNormalTimeRule { get; set; } = false;

        /// <summary>
        /// Threshold for HadMinimumCases and, when ApplyMinCasesRule is set, for IsValid.
        /// </summary>
        public int MinCases { get; set; } = 3;
        /// <summary>
        /// Compared directly with the case's normal duration; only the reason text shows both
        /// values divided by 3600.
        /// </summary>
        public double MaxNormalTime { get; set; } = 1000.0;

        /// <summary>
        /// Composite format that takes the first case's display name as argument {0} to name each
        /// report; e.g. "Area {0}" with display name "Pumps" gives "Area Pumps".
        /// </summary>
        public string ReportNameFormat { get; set; } = "{0}";

        public Action<TAReport, int, bool> CustomReportProcessor { get; set; } = null;




        /// <summary>
        /// Reports and trouble keys are left null here and are only created by Calculate.
        /// </summary>
        public TimeAnalysis()
        {
            m_lstEvents = new List<TAEvent>();
            m_lstCases = new List<TACase>();
        }

        public override string ToString()
        {
            return this.Export(1, true);
        }

        public Dictionary<string, TAReport> TAReports { get { return m_dicReports; } }
        public List<TAEvent> TAEvents { get { return m_lstEvents; } }
        public List<TACase> TACases { get { return m_lstCases; } }

        public List<string> TroubleKeys { get { return m_lstKnownTroubleKeys; } }

        /// <summary>
        /// Many Known problems (e.g. the entire ABC-Conduction problem set) can be represented by a single "Report".
        /// However, every known problem needs to also be identifiable within that "Report".
        /// This is where the DisplayName and ReportKey serve their roles.
        /// 
        /// Producing JSON results, and your reporting needs, will drive the naming and relationship structure of your Events.
        ///     If you want JSON, break each JSON column into one string per condition.
        /// 
        /// In addition, you can group problems together into "Cases".  
        /// Cases are basically 'rows' in the JSON result.
        /// 
        /// Some groupings make more sense than others. Examples:
        /// 
        /// Each Completion = Case.
        ///     Now Each Problem identified on the completion = Event.  Problems occurring on the same completion can be grouped 
        ///     together into the same report.
        /// </summary>
        /// <param name="names"></param>
        /// <param name="keys"></param>
        /// <param name="caseKeys"></param>
        /// <param name="dDuration"></param>
        /// <param name="ndDivisor"></param>
        /// <param name="iAccumulatedEvents"></param>
        public TAEvent AddEvent( string[] names, string[] keys, string[] caseKeys, double dDuration, double? ndDivisor, int iAccumulatedEvents )
        {
            // Joins each array with "|" before delegating, so names {"A","B"} become the display
            // name "A|B"; keys are joined the same way. Case keys are passed through unchanged.
            return AddEvent( string.Join( "|", names ), string.Join( "|", keys ), caseKeys, dDuration, ndDivisor, iAccumulatedEvents );
        }

        /// <summary>
        /// Records an event with no trouble key and its trouble flag cleared; the duration and
        /// optional divisor are wrapped together in a TAMetric.
        /// </summary>
        public TAEvent AddEvent(string sDisplayName, string sReportKey, IEnumerable<string> caseKeys, double dDuration, double? ndDivisor, int iAccumulatedEvents)
        {
            TAEvent oEvent = new TAEvent(sDisplayName, sReportKey, caseKeys, new TAMetric(dDuration, ndDivisor), false, "", iAccumulatedEvents);
            m_lstEvents.Add(oEvent);
            return oEvent;
        }

        /// <summary>
        /// The trouble flag is set only when sTroubleKey is neither null nor empty, so passing null
        /// or "" behaves like the overload without a trouble key.
        /// </summary>
        public TAEvent AddEvent( string sDisplayName, string sReportKey, IEnumerable<string> caseKeys, double dDuration, double? ndDivisor, string sTroubleKey, int iAccumulatedEvents )
        {
            TAEvent oEvent = new TAEvent( sDisplayName, sReportKey, caseKeys, new TAMetric( dDuration, ndDivisor ), string.IsNullOrEmpty( sTroubleKey ) == false, sTroubleKey, iAccumulatedEvents );
            m_lstEvents.Add( oEvent );
            return oEvent;
        }

        /// <summary>
        /// Clearing cases here is what lets the next MergeCases run again, since merging is skipped
        /// while any case exists.
        /// </summary>
        public void ClearEvents()
        {
            m_lstEvents.Clear();
            m_lstCases.Clear();
            if (m_dicReports != null)
                m_dicReports.Clear();
        }

        public void MergeCases()
        {
            // Matches events with the same Report key together into a single 'case'
            // Different Cases might use different internal algorithms to match the events
            if (m_lstCases.Count == 0)
            {
                // A value outside the two defined strategies leaves the case list empty, so
                // Calculate then produces no reports.
                switch( EventMergeStrategy)
                { 
                    case eEventMergeStrategy.Case_Consecutive:
                        m_lstCases = MergeEvents_Case_Consecutive( m_lstEvents );
                        break;

                    case eEventMergeStrategy.Case_Any:
                        m_lstCases = MergeEvents_Case_Any( m_lstEvents );
                        break;

                    default:
                        break;
                }
            }
        }

        /// <summary>
        /// MergeCases returns early once cases exist. Events added after a Calculate that produced
        /// cases are therefore not merged until ClearEvents is called, and that call also discards
        /// them. Rule and format changes do take effect, because reports are rebuilt from the
        /// existing cases each time.
        /// </summary>
        public void Calculate()
        {
            // Combine events together into cases
            MergeCases();

            // Perform 'time analysis' an on the merged cases
            m_dicReports = BuildTimeAnalysisReports( m_lstCases );
        }

        /// <summary>
        /// Works in two passes. The first assigns each case to the report for its report key and
        /// applies the per-case normal-time rules. The second runs the per-report rules and
        /// statistics once every report holds its full case list. Rules only add flags and reasons,
        /// so a case excluded by several rules collects one reason for each.
        /// </summary>
        private Dictionary<string, TAReport> BuildTimeAnalysisReports( List<TACase> lstCases )
        {
            string sKey = "";
            Dictionary<string, TAReport> dicReports = new Dictionary<string, TAReport>();
            // Seed values only; GetTotalChauvenetLimits overwrites both for each report before
            // they are read.
            double dMaxChav = double.MaxValue;
            double dMinChav = double.MinValue;

            foreach (TACase oCase in lstCases)
            {
                sKey = oCase.ReportKey;

                // Get / Add TAReport
                if( !dicReports.TryGetValue( sKey, out TAReport oReport ) )
                {
                    // A report takes its name from whichever case with that key comes first; later
                    // cases with a different display name do not rename it.
                    oReport = new TAReport( sKey, string.Format( this.ReportNameFormat, oCase.DisplayName ) );
                    dicReports.Add( sKey, oReport );
                }

                // Mark cases as excluded
                if( oCase.Normal.Duration() < 0 )
                {
                    // This rule is always applied; the reason text shows the duration divided by
                    // 3600.
                    oCase.Excluded = true;
                    oCase.AddReason( string.Format( "Normal Time of {0:0.00} was less than Zero", (oCase.Normal.Duration() / 3600.0) ) );
                }

                // Exact equality, so only a normal duration of precisely zero is caught.
                if (Apply0NormalTimeRule && oCase.Normal.Duration() == 0)
                {
                    oCase.Excluded = true;
                    oCase.AddReason("Normal Time was Zero" );
                }

                if (ApplyMaxNormalTimeRule && oCase.Normal.Duration() > this.MaxNormalTime)
                {
                    oCase.Excluded = true;
                    oCase.AddReason(string.Format("Normal Time of {0:0.00} was above the Max Normal Time of {1:0.00}", (oCase.Normal.Duration() / 3600.0), (this.MaxNormalTime / 3600.0)) );
                }

                // Excluded cases are still added to the report, so they stay available for export
                // and for the later per-report passes.
                oReport.Cases.Add( oCase );
            }

            m_lstKnownTroubleKeys = new List<string>();

            // HadMinimumCases is set before the Chauvenet pass marks any case, while IsValid is
            // set after it, so only IsValid is computed once Chauvenet exclusions are in place.
            foreach (TAReport oReport in dicReports.Values)
            {
                // Add flags
                oReport.HadMinimumCases = oReport.IncludedCases >= this.MinCases;

                // Limits come from all of the report's cases, including those already excluded by
                // earlier rules. Only totals above the upper limit are excluded.
                if (this.ApplyChauvenetRule == true)
                {
                    // Identify TOTAL Chauvenet Outliers
                    GetTotalChauvenetLimits(oReport.Cases, out dMinChav, out dMaxChav);

                    foreach (TACase oCase in oReport.Cases)
                    {
                        if (oCase.Total.Value() > dMaxChav)
                        {
                            oCase.Excluded = true;
                            oCase.AddReason(string.Format("Total Value of {0:0.00} was above the Max Chauvenet Value of {1:0.00}", oCase.Total.Value(), dMaxChav));
                        }
                    }
                }

                // With the rule off, every report is valid, even one with no included cases.
                if (this.ApplyMinCasesRule == true)
                    oReport.IsValid = oReport.IncludedCases >= this.MinCases;
                else
                    oReport.IsValid = true;

                // Calculate Statistics
                // Done for
                // 1) Total Duration
                // 2) For each Trouble Key observed in this Report.
                oReport.GenerateStatistics(this.UseLogNormal);

                foreach (string sTroubleKey in oReport.TroubleStatistics.Keys)
                    m_lstKnownTroubleKeys.Add(sTroubleKey);
            }

            return dicReports;
        }

        /// <summary>
        /// Zero totals are left out before the statistics are built, so cases with no total do not
        /// pull the mean or spread toward zero. For example, totals {0, 12, 15, 40} are analysed as
        /// {12, 15, 40}.
        /// </summary>
        private void GetTotalChauvenetLimits(List<TACase> lstMergedCases, out double dMinChav, out double dMaxChav)
        {
            List<double> lstValues = new List<double>();
            lstMergedCases.ForEach(oMergedCase => { if (oMergedCase.Total.Value() != 0) lstValues.Add(oMergedCase.Total.Value()); });

            using (StatisticalArray oCalcStats = new StatisticalArray(lstValues.ToArray(), false, this.UseLogNormal))
            {
                // Chauvenet Limit Calculations should return 'the mean value if Standard Deviation is 0'.
                // Otherwise, every value may be considered 'outside' the limit.
                if (oCalcStats.StdDev == 0)
                {
                    // With the observed maximum as the upper limit, no total in the array can
                    // exceed it, so the Chauvenet rule excludes nothing in this report.
                    dMinChav = oCalcStats.Min;
                    dMaxChav = oCalcStats.Max;
                }
                else
                    oCalcStats.GetChauvenetLimits(out dMinChav, out dMaxChav);
            }
        }

        /// <summary>
        /// One pass in input order: a new case starts whenever the report key or case key differs
        /// from the previous event's, so the caller's ordering decides the grouping. For example,
        /// events keyed A, A, B, A give three cases: A with two events, then B, then A with one
        /// event.
        /// </summary>
        private List<TACase> MergeEvents_Case_Consecutive(List<TAEvent> lstEvents)
        {
            List<TACase> lstMergedCases = new List<TACase>();
            string sKey = "";
            string sCaseKey = "";
            TACase oCase = null;

            foreach (TAEvent oEvent in lstEvents)
            {
                // New case condition:  new event does not match the currently active event
                if (sKey != oEvent.ReportKey || sCaseKey != oEvent.CaseKey )
                {
                    // The new case takes the display name and case keys of its first event.
                    oCase = new TACase( oEvent.DisplayName, oEvent.ReportKey, oEvent.CaseKeys );
                    lstMergedCases.Add(oCase);
                }

                // Insert event into case
                oCase.MergeEvent(oEvent);

                // Remembering only the last event's keys is what limits merging to consecutive
                // runs.
                sKey = oEvent.ReportKey;
                sCaseKey = oEvent.CaseKey;
            }

            return lstMergedCases;
        }

        /// <summary>
        /// Groups by the combined report key and case key regardless of position, so events A, B, A
        /// give two cases: A with two events and B with one. The returned list keeps cases in order
        /// of first appearance, which enumerating the dictionary would not guarantee.
        /// </summary>
        private List<TACase> MergeEvents_Case_Any(List<TAEvent> lstEvents)
        {
            Dictionary<string, TACase> dicCases = new Dictionary<string, TACase>();
            List<TACase> lstCase = new List<TACase>();

            TACase oCase = null;
            string sKey = "";
            foreach (TAEvent oEvent in lstEvents)
            {
                // Check for an existing case + case key combination
                sKey = oEvent.ReportKey + "|" + oEvent.CaseKey;
                oCase = null;
                
                if (!dicCases.TryGetValue(sKey, out oCase))
                {
                    // Create a new case
                    oCase = new TACase(oEvent.DisplayName, oEvent.ReportKey, oEvent.CaseKeys);
                    dicCases.Add(sKey, oCase);
                    lstCase.Add(oCase);
                }

                // Insert event into case
                oCase.MergeEvent(oEvent);
            }

            return lstCase;
        }

        #region IDisposable Support
        private bool disposedValue = false; // To detect redundant calls

        /// <summary>
        /// Only empties the collections and does not set them to null; calls after the first do
        /// nothing.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                if (disposing)
                {
                    if (m_dicReports != null)
                        m_dicReports.Clear();

                    if (m_lstCases != null)
                        m_lstCases.Clear();

                    if (m_lstKnownTroubleKeys != null)
                        m_lstKnownTroubleKeys.Clear();
                    
                    if (m_lstEvents != null)
                        m_lstEvents.Clear();
                }

                disposedValue = true;
            }
        }

        // This code added to correctly implement the disposable pattern.
        public void Dispose()
        {
            // Do not change this code. Put cleanup code in Dispose(bool disposing) above.
            Dispose(true);
        }
        #endregion

        /// <summary>
        /// Writes the rule parameters, then every input event, then every output report, with
        /// children indented one level deeper. The report section reads the dictionary built by
        /// Calculate.
        /// </summary>
        public string Export(int iIndent, bool bVerbose)
        {
            StringBuilder sbBuffer = new StringBuilder();
            bool bFirst = true;

            sbBuffer.Append(Formatting.ObjectHeader(iIndent, "Time Analysis Parameters"));
            sbBuffer.Append(Formatting.ObjectProperty(iIndent, "Merge Strategy", this.EventMergeStrategy));
            sbBuffer.Append(Formatting.ObjectProperty(iIndent, "Log Normal", this.UseLogNormal));
            sbBuffer.Append(Formatting.ObjectProperty(iIndent, "Minimum Cases", this.MinCases));
            sbBuffer.Append(Formatting.ObjectProperty(iIndent, "Apply Min Cases", this.ApplyMinCasesRule));
            sbBuffer.Append(Formatting.ObjectProperty(iIndent, "Max Normal Time", this.MaxNormalTime));
            sbBuffer.Append(Formatting.ObjectProperty(iIndent, "Apply Max Normal Time", this.ApplyMaxNormalTimeRule));
            sbBuffer.Append(Formatting.ObjectProperty(iIndent, "Apply Chauvenet", this.ApplyChauvenetRule));
            sbBuffer.Append(Formatting.ObjectProperty(iIndent, "Apply 0 Normal Time", this.Apply0NormalTimeRule));
            sbBuffer.AppendLine();

            sbBuffer.Append(Formatting.CollectionHeader(iIndent, "Input Events", this.m_lstEvents.Count));
            foreach (TAEvent oItem in this.m_lstEvents)
            {
                // bFirst is true only for the first event's export call.
                sbBuffer.Append(oItem.Export(iIndent + 1, bVerbose, bFirst));
                bFirst = false;
            }
            sbBuffer.AppendLine();

            sbBuffer.Append(Formatting.CollectionHeader(iIndent, "Output Reports", this.m_dicReports?.Count ?? 0));
            if (m_dicReports != null)
                foreach (TAReport oItem in m_dicReports.Values)
                    sbBuffer.Append(oItem.Export(iIndent + 1, bVerbose));
            sbBuffer.AppendLine();

            sbBuffer.Append(Formatting.ObjectFooter(iIndent));

            return sbBuffer.ToString();
        }
    }
}
