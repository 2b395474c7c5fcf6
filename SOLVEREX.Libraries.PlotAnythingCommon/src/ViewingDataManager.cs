/*
 * Reads one SQLite table for display. It counts rows, describes the columns, pages rows into row
 * objects compiled at run time, and gets distinct values and min/max/average for a column. The
 * constructor captures the connection string and the table's column attributes from a
 * DataSourceManager, and each query opens its own read-only connection. GetSQL builds the shared
 * SELECT from those attributes, and callers' filter and order strings are appended verbatim, so
 * they must already be valid SQLite. The row type is compiled on the first BuildViewingColumns or
 * BuildViewingData call; only after that does GetRowType return it.
 */
using Melvevan.Libraries.VelviTia;
using Melvevan.Libraries.VelviTia.Extensions;
using Melvevan.Libraries.VelviTia.Files;
using Melvevan.Libraries.VelviTia.TypeInference;
using SOLVEREX.Libraries.GenXConnectors;
using SOLVEREX.Libraries.GenXToolsCommon;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources;
using LinqToDB;
using LinqToDB.Data;
using LinqToDB.Mapping;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SQLite;
using System.Linq;

namespace SOLVEREX.Libraries.PlotAnythingCommon
{
    public class ViewingDataManager
    {
        /// <summary>
        /// The cache is per instance, so each manager compiles its own row type, even for a table
        /// that another manager has already handled.
        /// </summary>
        private readonly RowObjectBuilder _rowObjectBuilder;
        private readonly string _tableName;
        private readonly string _connection;
        /// <summary>
        /// Column attributes for the table; BuildViewingColumns looks them up by lower-cased column
        /// name.
        /// </summary>
        private readonly Dictionary<string, cBaseAttribute> _allAttributes;

        public ViewingDataManager(DataSourceManager oDataMan, string sTableName)
        {
            _rowObjectBuilder = new RowObjectBuilder();
            _tableName = sTableName;
            // Requires the source's Context to be a LinqToDB DataConnection; the cast throws for
            // anything else.
            _connection = ((DataConnection)oDataMan.Context).ConnectionString;
            _allAttributes = oDataMan.Attributes(sTableName);

        }
        /// <summary>
        /// Returns null until a build call has compiled the type.
        /// </summary>
        internal Type GetRowType(string sTableName)
        {
            return _rowObjectBuilder.GetType(sTableName);
        }
        public long TotalRows(string filter)
        {
            // Read Only=True is appended to the stored connection string for each query in this
            // class.
            using (var cnn = new SQLiteConnection(_connection + ";Read Only=True;"))
            {
                cnn.Open();
                string cmdText = @"SELECT COUNT(*) FROM `" + _tableName + "`";
                // With a null or empty filter, every row in the table is counted.
                if (!string.IsNullOrEmpty(filter))
                {
                    cmdText += " WHERE " + filter;            //add where      
                }

                using (var cmd = new SQLiteCommand(cmdText, cnn))
                {
                    return Convert.ToInt64(cmd.ExecuteScalar());
                }
            }
        }

        public List<ColumnDefinition> BuildViewingColumns(string sFilter)
        {
            var cols = new List<ColumnDefinition>();
            DataTable schemaTable;
            using (var cnn = new SQLiteConnection(_connection + ";Read Only=True;"))
            {
                cnn.Open();
                // The filtered query runs only so its result schema can be read; no rows are
                // fetched.
                string cmdText = GetSQL(filter: sFilter);

                using (var cmd = new SQLiteCommand(cmdText, cnn))
                using (var reader = cmd.ExecuteReader())
                {
                    schemaTable = reader.GetSchemaTable();
                    // The type is compiled only once; if it already exists, the schema is not
                    // compared with it.
                    if (!_rowObjectBuilder.TryGetObject(_tableName, out object row))
                    {
                        Dictionary<string, Type> props = new Dictionary<string, Type>();

                        foreach (DataRow dataRow in schemaTable.Rows)
                        {
                            string propertyName = (string)dataRow["ColumnName"];
                            Type propertyType = (Type)dataRow["DataType"];
                            // Add throws if the result has two columns with the same name.
                            props.Add(propertyName, propertyType);
                        }
                        _rowObjectBuilder.CreateType(_tableName, props);
                    }
                }
            }

            foreach (DataRow dataRow in schemaTable.Rows)
            {
                string propertyName = (string)dataRow["ColumnName"];
                string captionname = propertyName;
                // If no attribute is found, the raw column name is the caption; e.g. column
                // "Price" with DisplayName "Unit price" gets caption "Unit price".
                if (_allAttributes.TryGetValue(propertyName.ToLower(), out cBaseAttribute attb))
                {
                    captionname = attb.DisplayName;
                }
                cols.Add(new ColumnDefinition()
                {
                    Caption = captionname,
                    ColumnName = propertyName,
                    DataType = (Type)dataRow["DataType"],
                    AllowNUlls = (bool)dataRow["AllowDBNull"]
                });
            }
            return cols;
        }
        internal List<object> GetUniqueValues(string propertyName, string filter)
        {
            var ret = new List<object>();
            using (var cnn = new SQLiteConnection(_connection + ";Read Only=True;"))
            {
                cnn.Open();
                // The filtered query is wrapped as a subquery, giving one entry per distinct value
                // in ascending order; SQL NULL comes back as DBNull and sorts first in SQLite.
                string cmdText = $@"SELECT DISTINCT [{propertyName}] FROM ({GetSQL(filter: filter)}) ORDER BY [{propertyName}]";
                using (var cmd = new SQLiteCommand(cmdText, cnn))
                using (var reader = cmd.ExecuteReader())
                {
                    while (reader.Read())
                    {
                        ret.Add(reader[0]);
                    }
                }
            }
            return ret;
        }
        internal (object min, object max, object avg) GetMinMaxAverageValues(string propertyName, string filter)
        {
            // Each field starts as a bare object; over zero rows SQLite still returns one row,
            // with DBNull in all three fields.
            var ret = (min: new object(), max: new object(), avg: new object());

            using (var cnn = new SQLiteConnection(_connection + ";Read Only=True;"))
            {
                cnn.Open();
                string cmdText = $@"SELECT MIN([{propertyName}]), MAX([{propertyName}]), AVG([{propertyName}]) FROM ({GetSQL(filter: filter)})";
                using (var cmd = new SQLiteCommand(cmdText, cnn))
                using (var reader = cmd.ExecuteReader())
                {
                    if (reader.Read())
                    {
                        ret = (reader[0], reader[1], reader[2]);
                    }
                }
            }

            return ret;
        }

        internal List<object> BuildViewingData(string order, string filter, int offset, int batchSize)
        {
            var allRows = new List<object>();
            using (var cnn = new SQLiteConnection(_connection + ";Read Only=True;"))
            {
                cnn.Open();
                // Pages the filtered, ordered query; e.g. offset 200 with batchSize 100 returns
                // rows 201 to 300. Without an order, which rows land in a page depends on SQLite's
                // scan order.
                string cmdText = GetSQL(orderby: order, filter: filter) +
                    string.Format(@" LIMIT {0} OFFSET {1}", batchSize, offset);
                using (var cmd = new SQLiteCommand(cmdText, cnn))
                using (var reader = cmd.ExecuteReader())
                {
                    DataTable schemaTable = reader.GetSchemaTable();
                    // The same compile-once step as BuildViewingColumns, so either method may be
                    // called first.
                    if (!_rowObjectBuilder.TryGetObject(_tableName, out object type))
                    {
                        Dictionary<string, Type> props = new Dictionary<string, Type>();

                        foreach (DataRow dataRow in schemaTable.Rows)
                        {
                            string propertyName = (string)dataRow["ColumnName"];
                            Type propertyType = (Type)dataRow["DataType"];
                            props.Add(propertyName, propertyType);
                        }
                        _rowObjectBuilder.CreateType(_tableName, props);
                    }
                    while (reader.Read())
                    {
                        // Each row gets a new instance of the compiled type.
                        if (_rowObjectBuilder.TryGetObject(_tableName, out object row))
                        {
                            foreach (DataRow dataRow in schemaTable.Rows)
                            {
                                string propertyName = (string)dataRow["ColumnName"];
                                object v = reader[propertyName];
                                // Values that the null check rejects are skipped, so those
                                // properties keep their default of null.
                                if (!Types.IsAnyNull(v))
                                {
                                    row.SetProperty(propertyName, v, false);
                                }
                            }
                        }

                        allRows.Add(row);
                    }
                }
            }
            return allRows;
        }

        private string GetSQL(string orderby = null, string filter = null)
        {
            // The select list comes from the attribute columns, bracket-quoted, rather than *, so
            // table columns without an attribute are not returned.
            string fields = _allAttributes.Values.Select(x => $"[{x.ColumnName}]").AsCommaSeparated();
            string sql = $"SELECT " + fields + $" FROM [{_tableName}]";
            if(!string.IsNullOrEmpty(filter))
            {
                sql += " WHERE " + filter;
            }
            if(!string.IsNullOrEmpty(orderby))
            {
                // ORDER BY follows WHERE, and callers append LIMIT after it, keeping SQL clause
                // order.
                sql += " ORDER BY " + orderby;
            }
            return sql;
        }
    }
}
