/*
 * Reads delimited text held in the OriginalData property as a table. Both reading paths wrap that
 * string in a fresh in-memory stream, so the header scan in GetColumnInferers and the row import
 * in InternalGetData each start from the first character. The parsing itself is done by the
 * inherited RetrieveHeaders and InternalStreamImportData.
 */
using System.IO;
using System;
using System.Windows.Forms;
using SOLVEREX.Libraries.GenXConnectors.UI;
using System.Threading.Tasks;
using MelvevanCommon;
using System.ComponentModel;
using System.Drawing.Design;
using MelvevanCommon.Database;
using System.Collections.Generic;

namespace SOLVEREX.Libraries.GenXConnectors
{
    public class cTextClipBoardConnector : TabularTextBase
    {

        protected override IEnumerable<object[]> InternalGetData(int? rowLimit)
        {
            // The using block stays open across the yields, so the reader is disposed only when
            // enumeration finishes or the caller stops early.
            using (var fileStr = new StreamReader(GenerateStreamFromString(OriginalData)))
            {
                foreach (var oneTypedRow in InternalStreamImportData(fileStr, rowLimit))
                    yield return oneTypedRow;
            }
        }

        protected override List<ColumnInferenceInfo> GetColumnInferers()
        {
            List<ColumnInferenceInfo> tmpColLists;

            using (var fileStr = new StreamReader(GenerateStreamFromString(OriginalData)))
            {
                tmpColLists = RetrieveHeaders(fileStr);
            }
            return tmpColLists;
        }

        public static Stream GenerateStreamFromString(string s)
        {
            var stream = new MemoryStream();
            // The writer is flushed but not disposed, because disposing a StreamWriter also closes
            // the stream it wraps. Resetting Position to 0 lets the reader start at the beginning.
            var writer = new StreamWriter(stream);
            writer.Write(s);
            writer.Flush();
            stream.Position = 0;
            return stream;
        }

        public override async Task<BaseConnectorUI> GetPropertiesControlAsync()
        {
            return await Task.FromResult(new frmClipboardImport());
        }


        public override bool IsProfessional
        {
            get
            {
                return false;
            }
        }

        public override System.Drawing.Image Icon
        {
            get
            {
                return GenXConnectors.Properties.Resources.clipboard;
            }
        }



        public override string Description
        {
            get
            {
                return "Data is stored in a Delimited format on the Windows Clipboard.";
            }
        }

        public override string DisplayType
        {
            get
            {
                return "Clipboard";
            }
        }

        public override int DisplayOrdinal
        {
            get
            {
                return 4;
            }
        }
        protected override void InitializeExtraProperties()
        {
            // Registers the key with an empty default so the getter finds it before any data is
            // assigned.
            _connectorProperties.Add("OriginalData", "");
        }

        public string OriginalData
        {
            // Convert.ToString returns an empty string for a null entry.
            get { return Convert.ToString(_connectorProperties["OriginalData"]); }
            set { _connectorProperties["OriginalData"] = value; }
        }

    }
}
