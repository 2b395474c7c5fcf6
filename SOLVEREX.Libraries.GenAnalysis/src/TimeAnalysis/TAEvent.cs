/*
 * Describes one timed occurrence that belongs to a report and to one or more cases, with its
 * measured metric and, when it counts as lost time, its trouble category. TACase.MergeEvent routes
 * events by IsTrouble and TroubleKey. Export writes the event as one fixed-width table row, with a
 * header row only on request.
 */
using SOLVEREX.Libraries.GenAnalysis.Statistics;
using System;
using System.Collections.Generic;
using System.Text;

namespace SOLVEREX.Libraries.GenAnalysis.TimeAnalysis
{
    /// <summary>
    /// A Time Analysis Event is a single value (TAMetric) that represents
    /// either a duration or a rate that can be exported as part of an 
    /// analysis instance.
    /// </summary>
    public class TAEvent : ITableExportableAnalysis
    {
        public string DisplayName { get; set; }
        public string ReportKey { get; set; }
        public List<string> CaseKeys { get; }

        public TAMetric Metric { get; set; }
        public bool IsTrouble { get; set; }
        public string TroubleKey { get; set; }
        public DateTime EventDate { get; set; }
        public Dictionary<string, object> CustomValues { get; set; } = new Dictionary<string, object>();
        public int Quantity { get; set; }

        public TAEvent(
            string sDisplayName,
            string sReportKey,
            IEnumerable<string> caseKeys,
            TAMetric oMetric,
            bool bIsTrouble,
            string sTroubleKey,
            int iQuantity)
        {
            // Copies the keys, so later changes to the caller's sequence do not reach the event; a
            // null sequence throws here.
            CaseKeys = new List<string>(caseKeys);
            DisplayName = sDisplayName;
            ReportKey = sReportKey;
            Metric = oMetric;
            // Trouble status is set from whether a trouble key is given, and a null key is stored
            // as an empty string.
            IsTrouble = string.IsNullOrEmpty(sTroubleKey) ? false : true;
            TroubleKey = string.IsNullOrEmpty(sTroubleKey) ?
                "" : sTroubleKey;
            Quantity = iQuantity;
        }

        public string CaseKey
        {
            get
            {
                return string.Join("|", CaseKeys.ToArray());
            }
        }

        public string Export(int iIndent, bool bVerbose, bool bHeaders)
        {
            StringBuilder sbExport = new StringBuilder();
            List<string> lstHeaders;
            // The caller decides on headers, so a run of events can share one header row.
            if (bHeaders)
            {
                lstHeaders = new List<string>()
                {
                    "Display Name",
                    "Merge Key",
                    "Case Key",
                    "Metric",
                    "Is Trouble",
                    "Trouble Key"
                };
                sbExport.Append(Formatting.TableHeader(iIndent, lstHeaders, 20));
            }
            // The values must stay in the same order as the header list, since both are laid out
            // column by column at width 20.
            List<object> lstValues = new List<object>()
            {
                DisplayName,
                ReportKey,
                CaseKey,
                Metric,
                IsTrouble,
                TroubleKey
            };
            sbExport.Append(Formatting.TableRow(iIndent, lstValues, 20));
            return sbExport.ToString();
        }
    }
}
