/*
 * Exposes a LAS file as a table with one nullable double column per curve.
 * GetColumnDefinitionsAsync and InternalGetData each open the file from FileOrURL's path and walk
 * Curves in the same order, so column x of the schema matches index x of every yielded row. Both
 * async methods complete synchronously through Task.FromResult.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Threading.Tasks;
using SOLVEREX.Libraries.GenXConnectors.UI;
using System.ComponentModel;
using System.Drawing.Design;
using SOLVEREX.Libraries.LASFileReader;


namespace SOLVEREX.Libraries.GenXConnectors
{
    public class cLASConnector : BaseFileSourceConnector
    {

        public override async Task<List<ColumnDefinition>> GetColumnDefinitionsAsync()
        {
            var results = new List<ColumnDefinition>();
            var fileInfo = LASFile.Open(FileOrURL?.Path);
            foreach (var curve in fileInfo.Curves)
            {
                string name = curve.Mnemonic;
                int ofs = 1;
                // Duplicate mnemonics get a numbered suffix while Caption keeps the original.
                // Three "GR" curves become "GR", "GR (1)" and "GR (2)", and the loop keeps
                // counting if a suffixed name is already taken.
                while (results.Any(x=>x.ColumnName == name))
                {
                    name = string.Format("{0} ({1})", curve.Mnemonic, ofs++);
                }

                var colInfo = new ColumnDefinition()
                {
                    Caption = curve.Mnemonic,
                    ColumnName = name,
                    DataType = typeof(double),
                    AllowNUlls = true
                };
                // Units and description are carried as extended properties. The Description entry
                // reads, for example, "Gamma Ray(API)".
                colInfo.ExtendedProperties.Add("_X_INTERNALUNIT", curve.Units);
                colInfo.ExtendedProperties.Add("_X_DISPLAYNAME", curve.Description);
                colInfo.ExtendedProperties.Add("Description", curve.Description + "(" + curve.Units + ")");

                results.Add(colInfo);
            }

            return await Task.FromResult(results);
        }


        protected override IEnumerable<object[]> InternalGetData(int? rowLimit)
        {
            var fileInfo = LASFile.Open(FileOrURL?.Path);

            // The row count follows the longest curve. Max throws on a file with no curves.
            int maxDataCount = fileInfo.Curves.Select(c => c.Values.Count).Max();

            for (var y = 0; y <= maxDataCount - 1; y++)
            {
                var oneRow = new object[fileInfo.Curves.Count];

                for (var x = 0; x <= fileInfo.Curves.Count - 1; x++)
                {
                    LASCurve curve = fileInfo.Curves[x];
                    // Shorter curves leave their cells null past their last value, which is why
                    // the columns allow nulls.
                    if (y < curve.Values.Count)
                    {
                        oneRow[x] = curve.Values[y];
                    }
                }

                // A null rowLimit makes the comparison false, so every row is yielded.
                if (y >= rowLimit)
                    break;
                yield return oneRow;
            }
        }


        public override bool IsProfessional
        {
            get
            {
                return true;
            }
        }

        public override string Description
        {
            get
            {
                return "Data is stored in a Log ASCII Standard 2.0 (LAS) File.";
            }
        }

        public override string DisplayType
        {
            get
            {
                return "LAS 2.0 File";
            }
        }

        public override System.Drawing.Image Icon
        {
            get
            {
                return GenXConnectors.Properties.Resources.log;
            }
        }

        public override int DisplayOrdinal
        {
            get
            {
                return 5;
            }
        }

        protected override void InitializeExtraProperties()
        {

        }

        protected override string FileOrUrlPropertyName => "LASFile";

        protected override void ExtraPropertiesRestored()
        {
        }

        public override async Task<BaseConnectorUI> GetPropertiesControlAsync()
        {
            return await Task.FromResult(new ucLASEditor());
        }

        /// <summary>
        /// Routes property-grid editing of this property to LAS.LASFileSourceEditor. The getter and
        /// setter only delegate to the base.
        /// </summary>
        [Editor(typeof(LAS.LASFileSourceEditor), typeof(UITypeEditor))]
        public override FileSource FileOrURL
        {
            get
            {
                return base.FileOrURL;
            }
            set
            {
                base.FileOrURL = value;
            }
        }

    }

}
