/*
 * Base for connectors that read delimited text whose first line holds the column captions. The
 * separator is a tab when the header line has one, otherwise a comma. RetrieveHeaders reads the
 * header and counts, for every value below it, which kind it parses as; the column types come
 * from those counts. InternalStreamImportData then yields each line as a row of values converted
 * to those types, with empty cells as null.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using SOLVEREX.Libraries.GenXConnectors;

namespace MelvevanCommon.Database
{
    /// <summary>
    /// A subclass supplies the column list through GetColumnInferers and its own settings through
    /// InitializeExtraProperties. It usually builds that list with RetrieveHeaders.
    /// </summary>
    public abstract class TabularTextBase : BaseConnector
    {
        protected abstract List<ColumnInferenceInfo> GetColumnInferers();
        protected abstract void InitializeExtraProperties();

        protected override void InitializeProperties()
        {
            this.InitializeExtraProperties();
        }

        /// <summary>
        /// The work is synchronous and the result is wrapped in a completed task. Every column
        /// allows nulls because empty cells are read as null.
        /// </summary>
        public override Task<List<ColumnDefinition>> GetColumnDefinitionsAsync()
        {
            return Task.FromResult(GetColumnInferers().Select(c => new ColumnDefinition()
            {
                Caption = c.Caption,
                ColumnName = c.ColumnName,
                DataType = c.SuspectedType,
                AllowNUlls = true
            }).ToList());
        }

        /// <summary>
        /// Reads the reader to its end, so the same reader cannot be used afterwards to import
        /// rows.
        /// </summary>
        protected List<ColumnInferenceInfo> RetrieveHeaders(StreamReader reader)
        {
            var columns = new List<ColumnInferenceInfo>();
            string line = reader.ReadLine();
            if (line == null) return columns;
            char separator = Separator(line);
            foreach (string caption in line.Split(separator))
            {
                // Repeated names get a counter: the captions "Depth,Depth,Depth" give Depth,
                // Depth_1 and Depth_2. An empty caption in third place gives Column3.
                string baseName = CleanColumnName(caption);
                if (baseName.Length == 0) baseName = "Column" + (columns.Count + 1);
                string name = baseName;
                for (int ofs = 1; columns.Any(c => c.ColumnName == name); ofs++)
                    name = baseName + "_" + ofs;
                columns.Add(new ColumnInferenceInfo() { Caption = caption.Trim(), ColumnName = name });
            }
            while ((line = reader.ReadLine()) != null)
            {
                // Blank lines are skipped and are not counted in Samples.
                if (line.Trim().Length == 0) continue;
                string[] values = line.Split(separator);
                for (int x = 0; x < columns.Count; x++)
                {
                    ColumnInferenceInfo col = columns[x];
                    // A short line counts its missing cells as empty. Values past the last header
                    // column are ignored.
                    string value = x < values.Length ? values[x].Trim() : "";
                    col.Samples++;
                    // The order of the tests matters. "12" counts as long, not double, "1.5"
                    // counts as double, and "true" counts as boolean. The number and date tests
                    // use the current culture.
                    if (value.Length == 0) col.NULLTypes++;
                    else if (long.TryParse(value, out _)) col.LongTypes++;
                    else if (double.TryParse(value, out _)) col.DoubleTypes++;
                    else if (DateTime.TryParse(value, out _)) col.DateTypes++;
                    else if (bool.TryParse(value, out _)) col.BooleanTypes++;
                    else col.StringTypes++;
                }
            }
            return columns;
        }

        /// <summary>
        /// The header is read again only to find the separator. The list from GetColumnInferers
        /// must be in header order, because values are matched to columns by position.
        /// </summary>
        protected IEnumerable<object[]> InternalStreamImportData(StreamReader reader, int? rowLimit)
        {
            List<ColumnInferenceInfo> columns = GetColumnInferers();
            string line = reader.ReadLine();
            if (line == null) yield break;
            char separator = Separator(line);
            int rows = 0;
            // With a null rowLimit the comparison is false, so every line is read. With rowLimit
            // 2, reading stops after two non-blank rows.
            while ((line = reader.ReadLine()) != null && !(rows >= rowLimit))
            {
                if (line.Trim().Length == 0) continue;
                string[] values = line.Split(separator);
                var row = new object[columns.Count];
                for (int x = 0; x < columns.Count; x++)
                {
                    string value = x < values.Length ? values[x].Trim() : "";
                    // Empty cells stay null. A value that does not convert to the column's type
                    // makes ChangeType throw, which ends the enumeration.
                    if (value.Length > 0)
                        row[x] = Convert.ChangeType(value, columns[x].SuspectedType);
                }
                rows++;
                yield return row;
            }
        }

        private static char Separator(string headerLine)
        {
            // A tab anywhere in the header wins, and the data lines are split with the header's
            // separator.
            return headerLine.IndexOf('\t') >= 0 ? '\t' : ',';
        }
    }
}
