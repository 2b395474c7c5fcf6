/*
 * Holds the placeholder mapping for a simple report: positions and keys for the image placeholder,
 * the table position, the data grid key, and a string-to-string map of text replacements.
 */
using System.Collections.Generic;

namespace SOLVEREX.Libraries.GenXToolsCommon.XToolsReporting
{
    [System.Serializable()]
    [System.CLSCompliant(true)]
    public class cSimpleReportMappingInfo
    {
        public string ImagePlaceHolderObjectName { get; set; }
        public int ImagePlaceHolderObjectPosition { get; set; }
        public string ImagePlaceHolderObjectKey { get; set; }
        public int TablePlaceHolderObjectPosition { get; set; }
        public string DataGridPlaceHolderKey { get; set; }
        public Dictionary<string, string> TextualReplacements { get; set; }

        /// <summary>
        /// Starts with an empty replacement map so callers can add entries without a null check.
        /// </summary>
        public cSimpleReportMappingInfo()
        {
            TextualReplacements = new Dictionary<string, string>();
        }

    }
}
