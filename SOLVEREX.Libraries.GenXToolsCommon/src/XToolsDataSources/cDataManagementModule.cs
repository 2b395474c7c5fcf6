/*
 * Stores per-column display properties for data tables in a SQLite table keyed by table name,
 * column name and property name, with one text value per key. ColumnProperties works on a
 * DataContext it is given and does not open or dispose it; its multi-row writes run inside a
 * transaction on that context. Saving replaces all properties of a table, while cloning only adds
 * properties a column does not have yet. Store errors are rethrown as DataSourceManagerException
 * carrying only the original message. The event-args class reports whether a refresh of all
 * connectors succeeded, with errors in a string map.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SQLite;
using System.Linq;
using LinqToDB;
using Microsoft.VisualBasic.CompilerServices;
using SOLVEREX.Libraries.GenXConnectors;
using SOLVEREX.Libraries.GenXToolsCommon.ORM;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes;

namespace SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources
{
    public class AllConnectorsRefreshCompleteEventArgs
    {
        public AllConnectorsRefreshCompleteEventArgs(bool success, Dictionary<string, string> errors)
        {
            Success = success;
            Errors = errors;
        }
        /// <summary>
        /// The setters are internal, so code outside this assembly can only read the outcome.
        /// </summary>
        public bool Success { get; internal set; }
        public Dictionary<string, string> Errors { get; internal set; }

    }

    internal class ColumnProperties
    {
        /// <summary>
        /// Supplied by the caller, which keeps ownership of its lifetime and transactions.
        /// </summary>
        readonly private DataContext _ctx;

        public const string COLUMN_PROPS_TABLE = "__COLUMNPROPERTIES";

        public ColumnProperties(DataContext ctx) => _ctx = ctx;
        /// <summary>
        /// Returns every stored property of one column as name-to-value pairs. The query runs while
        /// it is enumerated, so store errors inside the loop are also wrapped. Each name appears
        /// once because the table key includes the property name.
        /// </summary>
        public Dictionary<string, object> GetColumnProperties(string tableName, string columnName)
        {
            var result = new Dictionary<string, object>();
            try
            {
                var q = _ctx.Columnproperties.Where(x => x.Tablename == tableName && x.Columnname == columnName);

                foreach (var col in q)
                {
                    string z;
                    if (col.Property == "Caption")
                    {
                        z = col.Property.ToString();
                        if (col.Property.StartsWith("_"))
                        {
                            col.Property = col.Property.Remove(0, 1) + '_';
                        }
                    }
                    result.Add(col.Property, col.Value);
                }
            }
            catch (Exception ex)
            {
                throw new DataSourceManagerException(ex.Message);
            }
            return result;
        }

        /// <summary>
        /// Runs one existence query per call; the clone methods call it for every property they
        /// consider.
        /// </summary>
        public bool ColumnHasProperty(string tableName, string columnName, string propertyName)
        {
            var q = _ctx.Columnproperties.Where(x => x.Tablename == tableName && x.Columnname == columnName && x.Property == propertyName);
            bool res = q.Any();
            return res;
        }

        /// <summary>
        /// Deletes the properties of every column of the table, not just one column.
        /// </summary>
        public void ClearProperties(string tableName)
        {
            var q = _ctx.Columnproperties.Where(x => x.Tablename == tableName);
            q.Delete();
        }

        /// <summary>
        /// InsertOrReplace makes this an upsert on the table, column and property key, so writing a
        /// property again replaces its value.
        /// </summary>
        private void SetColumnProperty(string tableName, string columnName, string propertyName, string value)
        {
            try
            {                                                
                Columnproperty cp = new Columnproperty() { Tablename = tableName, Columnname = columnName, Property = propertyName, Value = value };
                _ctx.InsertOrReplace(cp);
            }
            catch (Exception ex)
            {
                throw new DataSourceManagerException(ex.Message);
            }
        }
        /// <summary>
        /// Saves each data source name in turn; a name with no entry in dicTableAttributes is
        /// skipped.
        /// </summary>
        public void SaveColumnProperties(System.Collections.Generic.IEnumerable<string> lstDataSources, System.Collections.Generic.Dictionary<string, System.Collections.Generic.Dictionary<string, cBaseAttribute>> dicTableAttributes)
        {
            foreach (string dataSourceName in lstDataSources)
                SaveColumnProperties(dataSourceName, dicTableAttributes);
        }
        private void SaveColumnProperties(string sDataSourceName, System.Collections.Generic.Dictionary<string, System.Collections.Generic.Dictionary<string, cBaseAttribute>> dicTableAttributes)
        {

            try
            {
                System.Collections.Generic.Dictionary<string, cBaseAttribute> dicHeaders;
                if (dicTableAttributes.TryGetValue(sDataSourceName, out dicHeaders))
                {
                    // An empty attribute set leaves the stored properties untouched rather than
                    // clearing them.
                    if (dicHeaders.Count > 0)
                    {
                        // Clearing and rewriting share one transaction, so a failure part way
                        // through leaves the old properties in place, because the transaction is
                        // disposed without Commit.
                        using (var trans = _ctx.BeginTransaction())
                        {
                            // First delete all the old properties...
                            ClearProperties(sDataSourceName);
                            // Then add all the properties defined in the attribute...

                            // Get all the columns...
                            foreach (cDisplayAttribute attr in dicHeaders.Values)
                            {
                                // The foreach casts each value to cDisplayAttribute, so any other
                                // cBaseAttribute type throws and is reported as
                                // DataSourceManagerException. CommitAllProperties is called on
                                // each attribute before its ExtendedProperties are read.
                                attr.CommitAllProperties();
                                // Get all the properties for the column...
                                foreach (string sPropKey in attr.ExtendedProperties.Keys)
                                {
                                    object oData = attr.ExtendedProperties[sPropKey];
                                    // DBNull is stored as an empty string; every other value is
                                    // turned into text by the Visual Basic Conversions.ToString.
                                    if (oData is System.DBNull)
                                    {
                                        oData = string.Empty;
                                    }
                                    // Save the property now...
                                    this.SetColumnProperty(attr.DataSourceName, attr.ColumnName, sPropKey, Conversions.ToString(oData));
                                }
                            }
                            trans.Commit();
                        }

                    }
                }

            }
            catch (Exception e)
            {
                throw new DataSourceManagerException(e.Message);
            }
        }

        // Bug 4709...
        internal void CloneColumnProperties(List<ColumnDefinition> headers, string sTableName)
        {
            // Adds only what is missing, so a property already stored for the column keeps its
            // stored value. If ExtendedProperties already has a Caption key, that value is written
            // first, and the Caption check below then finds it and skips attr.Caption.
            string caption;
            using (var trans = _ctx.BeginTransaction())
            {
                foreach (ColumnDefinition attr in headers)
                {
                    // Save each property unless it already exists in the column properties...
                    foreach (var key in attr.ExtendedProperties.Keys)
                    {
                        if (!this.ColumnHasProperty(sTableName, attr.ColumnName, key))
                        {
                            this.SetColumnProperty(sTableName, attr.ColumnName, key, attr.ExtendedProperties[key]);
                        }

                    }
                    // Save the caption unless it already exists in the column properties...
                    if (!this.ColumnHasProperty(sTableName, attr.ColumnName, "Caption"))
                    {
                        caption = attr.Caption;
                        this.SetColumnProperty(sTableName, attr.ColumnName, "Caption", caption);
                    }
                };
                trans.Commit();
            }
        }
        internal void CloneColumnProperties(DataColumnCollection adcColumns, string sTableName)
        {
            // Follows the same adding rule for DataColumn objects: ExtendedProperties keys and
            // values are converted with ToString before storing, and the column's Caption is
            // stored when no Caption row exists.
            string caption;
            using (var trans = _ctx.BeginTransaction())
            {
                foreach (System.Data.DataColumn attr in adcColumns)
                {
                    // Save each property unless it already exists in the column properties...
                    foreach (var key in attr.ExtendedProperties.Keys)
                    {
                        if (!this.ColumnHasProperty(sTableName, attr.ColumnName, key.ToString()))
                        {
                            this.SetColumnProperty(sTableName, attr.ColumnName, key.ToString(), attr.ExtendedProperties[key].ToString());
                        }

                    }
                    // Save the caption unless it already exists in the column properties...
                    if (!this.ColumnHasProperty(sTableName, attr.ColumnName, "Caption"))
                    {
                        caption = attr.Caption;
                        this.SetColumnProperty(sTableName, attr.ColumnName, "Caption", caption);
                    }
                };
                trans.Commit();
            }
        }

        /// <summary>
        /// Drops any existing __COLUMNPROPERTIES table and creates it empty with a composite
        /// primary key, so every stored column property is lost. A failed drop, such as when the
        /// table does not exist yet, is ignored; a failed create is rethrown as
        /// DataSourceManagerException.
        /// </summary>
        public static void CreateColumnPropertiesTable(string connectionString)
        {
            try
            {
                var Tbl = "CREATE TABLE [__COLUMNPROPERTIES] ( ";
                Tbl += " TABLENAME VARCHAR(255) NOT NULL, ";
                Tbl += " COLUMNNAME VARCHAR(255) NOT NULL, ";
                Tbl += " PROPERTY VARCHAR(255) NOT NULL, ";
                Tbl += " VALUE TEXT, ";
                Tbl += " PRIMARY KEY (TABLENAME, COLUMNNAME, PROPERTY) )";

                using (var cnx = new SQLiteConnection(connectionString))
                {
                    try
                    {
                        cnx.Open();
                        using (var cmd = new SQLiteCommand(@"DROP TABLE [__COLUMNPROPERTIES]", cnx))
                        {
                            cmd.ExecuteNonQuery();
                        }
                    }
                    catch
                    {

                    }
                    using (var cmd = new SQLiteCommand(Tbl, cnx))
                    {
                        // The open in the drop step may have failed and been swallowed, so the
                        // connection is opened here if needed.
                        if (cnx.State != ConnectionState.Open)
                            cnx.Open();
                        cmd.ExecuteNonQuery();
                    }
                }
            }
            catch (Exception ex)
            {
                throw new DataSourceManagerException(ex.Message);
            }
        }
    }
}
