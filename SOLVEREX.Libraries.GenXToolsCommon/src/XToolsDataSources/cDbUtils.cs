/*
 * Generates and runs SQLite statements for a local data store: cleaned column names, CREATE TABLE
 * text, existence checks, listings, drops, clears, renames, schema reads, VACUUM and batched
 * updates. cDbUtils holds the name rules that the SQL builders share, so a column cleaned when its
 * table is created gets the same name when rows are written. DataHelper instance methods open and
 * dispose a fresh connection from the context's connection string on each call. Its static methods
 * work on a connection the caller owns. Tables outside the "__" prefix get an autoincrement X_PK_
 * key column, which later lookups count. Most failures are rethrown as DataSourceManagerException
 * carrying only the original message.
 */
using System;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources;
using Melvevan.Libraries.VelviTia.ApplicationFeedback;
using System.Data;
using System.Data.SQLite;
using System.Text;
using Melvevan.Libraries.VelviTia.TypeInference;
using System.Collections.Generic;
using DevExpress.Utils.CodedUISupport;
using System.Data.Common;
using SOLVEREX.Libraries.GenXToolsCommon.ORM;
using static SOLVEREX.Libraries.GenXUnits.ConversionHelper;
using System.Linq.Expressions;
using System.Collections;
using Newtonsoft.Json.Linq;
using Melvevan.Libraries.VelviTia;

namespace SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources
{
    /// <summary>
    /// A column must pass through CleanColumnName both when its table is created and when rows are
    /// written, or the names will not match.
    /// </summary>
    public class cDbUtils
    {
        /// <summary>
        /// Ensures that all special characters are cleaned prior to use as column names.
        /// </summary>
        public static string CleanColumnName(string sColumnName)
        {
            string sRet;

            sRet = sColumnName;

            // Replacements run in order. "R&D (ft/s)" becomes "RandD (ft/s)", and once the
            // parentheses, slash and space are replaced it becomes "RandD__ft_s_".
            sRet = sRet.Replace("&", "and");
            sRet = sRet.Replace(",", "_");
            sRet = sRet.Replace(")", "_");
            sRet = sRet.Replace("(", "_");
            sRet = sRet.Replace("\\", "_");
            sRet = sRet.Replace("/", "_");
            sRet = sRet.Replace(".", "_");
            sRet = sRet.Replace(" ", "_");
            // Square brackets become '#' because every generated statement quotes names as [name],
            // and a ']' inside a name would close the quote early.
            sRet = sRet.Replace("[", "#");
            sRet = sRet.Replace("]", "#");
            sRet = sRet.Replace("+", "_");
            sRet = sRet.Replace("-", "_");
            // Apostrophes are dropped entirely rather than replaced.
            sRet = sRet.Replace("'", "");
            // Spaces are already underscores at this point, so Trim only strips other whitespace
            // such as tabs and line breaks.
            sRet = sRet.Trim();

            return sRet;
        }

        /// <summary>
        /// True for any name beginning with two underscores and for sqlite_sequence, which SQLite
        /// keeps for AUTOINCREMENT counters. The DataTable overload of DataTableSQLCreate gives
        /// these tables no X_PK_ column.
        /// </summary>
        public static bool IsSpecialTable(string sTableName)
        {
            return sTableName.StartsWith("__") || sTableName == "sqlite_sequence";
        }

        /// <summary>
        /// Every plot data table also counts as special, since its prefix starts with two
        /// underscores.
        /// </summary>
        public static bool IsPlotDataTable(string sTableName)
        {
            return sTableName.StartsWith("__PLOTDATA");
        }
    }

    /// <summary>
    /// Errors starts as an empty builder, so it is non-null unless a caller assigns null.
    /// </summary>
    public class RefreshTableResult
    {
        StringBuilder _errors = new StringBuilder();
        public bool Success { get; set; }
        public int Imported { get; set; }
        public int Skipped { get; set; }
        public StringBuilder Errors { get => _errors; set => _errors = value; }
    }

    /// <summary>
    /// Treats two columns as the same when their names match ignoring case. The type is never
    /// compared, so ("Depth", double) equals ("DEPTH", string).
    /// </summary>
    internal class ColumnEqualityMerger : IEqualityComparer<(string, Type)>
    {
        public bool Equals((string, Type) x, (string, Type) y)
        {
            // Compare case-insensitive.
            return (x.Item1.Equals(y.Item1, StringComparison.OrdinalIgnoreCase));
        }

        public int GetHashCode((string, Type) obj)
        {
            return StringComparer.OrdinalIgnoreCase.GetHashCode(obj.Item1);
        }
    }

    /// <summary>
    /// Both values are fixed by the constructor and exposed only through get-only properties.
    /// </summary>
    public class ConnectorRefreshCompleteEventArgs
    {
        public ConnectorRefreshCompleteEventArgs(bool success, string dataSource)
        {
            Success = success;
            DataSource = dataSource;
        }

        public bool Success { get; }
        public string DataSource { get; }
    }

    public class ConstantsEnums
    {
        /// <summary>
        /// DataTableSQLCreate adds this integer autoincrement key column to ordinary tables. Source
        /// columns already carrying this name are skipped, so the key is declared once.
        /// </summary>
        public const string XPRIMARYKEY = "X_PK_";
    }

    /// <summary>
    /// Instance methods need the DataContext connection string. Static methods take a caller-owned
    /// SQLiteConnection and do not close it.
    /// </summary>
    public class DataHelper
    {
        private readonly string _connectionString;

        public DataHelper(DataContext ctx)
        {
            _connectionString = ctx.ConnectionString;
        }

        /// <summary>
        /// Return a data table based upon a sqlite connection and tablename.  Useful for getting schema.
        /// </summary>
        public static DataTable GetData(SQLiteConnection oCn, string sTableName, bool schemaOnly)
        {
            using (SQLiteCommand oCmd = new SQLiteCommand("SELECT * FROM [" + sTableName + "]", oCn))
            {
                // A closed connection is opened here and left open afterwards; only the command
                // and reader are disposed.
                if (oCn.State == ConnectionState.Closed)
                    oCn.Open();

                // With schemaOnly the reader returns column definitions and no rows, so the table
                // comes back typed but empty.
                using (SQLiteDataReader oSDReader = oCmd.ExecuteReader(schemaOnly ? CommandBehavior.SchemaOnly : CommandBehavior.Default))
                {
                    DataTable dtTemp = new DataTable(sTableName);

                    dtTemp.Load(oSDReader);
                    return dtTemp;
                }
            }
        }

        /// <summary>
        /// Replaces any table of that name with the result of sSelectSQL, and isTemp makes it a
        /// TEMP table local to this connection. CREATE TABLE ... AS keeps column names and values
        /// but no key or constraints, so a selected X_PK_ arrives as a plain column. Any error goes
        /// to ExceptionHelper.HandleError and false is returned.
        /// </summary>
        public static bool CreateTable(SQLiteConnection oCn, string sTableName, string sSelectSQL, bool isTemp)
        {
            bool bRet = false;
            try
            {
                // Dropping first lets a repeated call overwrite the earlier result. Both steps
                // check the state because the caller may pass a closed connection.
                using (SQLiteCommand oCmd = new SQLiteCommand("DROP TABLE IF EXISTS [" + sTableName + "]", oCn))
                {
                    if (oCn.State != ConnectionState.Open)
                        oCn.Open();

                    oCmd.ExecuteNonQuery();
                }
                using (SQLiteCommand oCmd = new SQLiteCommand("CREATE " + (isTemp ? "TEMP" : "") + " TABLE [" + sTableName + "] AS " + sSelectSQL, oCn))
                {
                    if (oCn.State != ConnectionState.Open)
                        oCn.Open();

                    oCmd.ExecuteNonQuery();
                }


                // Set only after both statements succeed.
                bRet = true;
            }
            catch (Exception ex)
            {
                ExceptionHelper.HandleError(ex, null, true);
            }
            return bRet;
        }

        /// <summary>
        /// Only the exact upper-case declared types DATETIME, INTEGER and DOUBLE are recognised.
        /// BOOLEAN, TEXT and any other spelling come back as string.
        /// </summary>
        static Type GetType(string sqliteDataType)
        {
            switch (sqliteDataType)
            {
                case "DATETIME":
                    return typeof(DateTime);
                case "INTEGER":
                    return typeof(long);
                case "DOUBLE":
                    return typeof(double);
                default:
                    return typeof(string);
            }
        }
        /// <summary>
        /// bool is tested before the numeric check. Any type not matched is declared as TEXT.
        /// </summary>
        static string GetTypeString(Type dataType)
        {
            if (dataType == typeof(DateTime))
                return "DATETIME";
            if (dataType == typeof(bool))
                return "BOOLEAN";
            if (Types.IsNumericType(dataType))
                return "DOUBLE";

            return "TEXT";
        }

        /// <summary>
        /// Example: ("Start Date", DateTime) and ("Name", string) on table T give CREATE TABLE [T]
        /// ([Start_Date] DATETIME,[Name] TEXT,[X_PK_] INTEGER NOT NULL PRIMARY KEY AUTOINCREMENT ).
        /// </summary>
        public static string DataTableSQLCreate(
            List<(string name, Type type)> columns,
            string sTableName)
        {
            string sRet;

            string sFields = "";

            // {0} is filled with the comma-separated column list once every column is appended.
            sRet = @"CREATE TABLE [" + sTableName + @"] ({0})";

            foreach ((string name, Type type) tColumn in columns)
            {
                var sColumnName = tColumn.name ?? "";
                if (sColumnName == ConstantsEnums.XPRIMARYKEY)
                    continue;

                var sCleanColumnName = cDbUtils.CleanColumnName(tColumn.name);
                sFields += "[" + sCleanColumnName + "]";
                sFields += @" " + GetTypeString(tColumn.type);

                // Each definition ends with a comma; the final one is trimmed after the key column
                // is added.
                if (!sFields.EndsWith(","))
                    sFields += ",";
            }

            // In this overload the key is always last and always present, even for special tables.
            sFields += "[" + ConstantsEnums.XPRIMARYKEY + @"] INTEGER NOT NULL PRIMARY KEY AUTOINCREMENT ,";


            // Removes only the last comma, leaving "AUTOINCREMENT " before the closing
            // parenthesis.
            if (sFields.EndsWith(","))
                sFields = sFields.Remove(sFields.LastIndexOf(","));

            sRet = string.Format(sRet, sFields);
            return sRet;
        }



        /// <summary>
        /// Works like the list overload but also carries NOT NULL and UNIQUE from each DataColumn.
        /// Special tables get no X_PK_ column. Instead the DataTable's PrimaryKey columns fill slot
        /// {1} as a table-level PRIMARY KEY clause.
        /// </summary>
        public static string DataTableSQLCreate(DataTable dtTable, string sTableName)
        {
            string sRet;
            string sFields = "";
            string sKeys = "";
            string sColumnName;

            bool bSpecialCase = cDbUtils.IsSpecialTable(sTableName);

            sRet = @"CREATE TABLE [" + sTableName + @"] ({0} {1})";

            foreach (DataColumn tColumn in dtTable.Columns)
            {
                sColumnName = tColumn.ColumnName ?? "";
                if (sColumnName == ConstantsEnums.XPRIMARYKEY)
                    continue;

                sColumnName = cDbUtils.CleanColumnName(tColumn.ColumnName);
                sFields += "[" + sColumnName + "]";
                sFields += @" " + GetTypeString(tColumn.DataType);

                if (!tColumn.AllowDBNull)
                    sFields += " NOT NULL";
                // ON CONFLICT REPLACE makes an insert with a duplicate value delete the older row
                // instead of failing.
                if (tColumn.Unique)
                    sFields += " UNIQUE ON CONFLICT REPLACE";

                if (!sFields.EndsWith(","))
                    sFields += ",";
            }

            if (!bSpecialCase)
            {
                sFields += "[" + ConstantsEnums.XPRIMARYKEY + @"] INTEGER NOT NULL PRIMARY KEY AUTOINCREMENT ,";

                if (sFields.EndsWith(","))
                    sFields = sFields.Remove(sFields.LastIndexOf(","));
            }
            else
            {
                // Example: a "__X" table with string columns A and B and primary key A gives ([A]
                // TEXT,[B] TEXT, PRIMARY KEY ([A]) ). The comma left after the last field
                // separates the fields from the key clause.
                foreach (DataColumn dc in dtTable.PrimaryKey)
                    sKeys += "[" + cDbUtils.CleanColumnName(dc.ColumnName) + "],";

                if (sKeys.EndsWith(","))
                    sKeys = sKeys.Remove(sKeys.LastIndexOf(","));

                if (!string.IsNullOrEmpty(sKeys))
                {
                    sKeys = @" PRIMARY KEY (" + sKeys + ") ";

                }
                else
                {
                    // With no primary key the trailing comma must go, or the statement would end
                    // in a comma before the closing parenthesis and fail.
                    if (sFields.EndsWith(","))
                        sFields = sFields.Remove(sFields.LastIndexOf(","));
                }
            }


            sRet = string.Format(sRet, sFields, sKeys);
            return sRet;
        }


        /// <summary>
        /// The name is bound as a parameter, so it needs no quoting. Views, indexes and triggers
        /// with that name do not count.
        /// </summary>
        public bool ContainsDataTable(string sTableName)
        {
            bool bRet;
            try
            {

                using (SQLiteConnection conn = new SQLiteConnection(_connectionString))
                {
                    conn.Open();

                    using (SQLiteCommand cmd = new SQLiteCommand(@"SELECT COUNT(*) FROM sqlite_master WHERE name = @name" +
                        @" AND type = 'table'", conn))
                    {
                        cmd.Parameters.AddWithValue("@name", sTableName);
                        var rowcount = cmd.ExecuteScalar();

                        if (rowcount != null && Convert.ToInt16(rowcount) > 0)
                            bRet = true;
                        else
                            bRet = false;
                    }
                }
            }
            catch (Exception ex)
            {
                // Only the message is kept; the original exception and its stack trace are not
                // attached.
                throw new DataSourceManagerException(ex.Message);
            }

            return bRet;
        }

        /// <summary>
        /// Returns every table name in alphabetical order, including sqlite_sequence and "__"
        /// tables. Callers can filter these out with cDbUtils.IsSpecialTable.
        /// </summary>
        public List<string> GetTables()
        {
            var lstRet = new List<string>();
            try
            {

                using (SQLiteConnection conn = new SQLiteConnection(_connectionString))
                {
                    conn.Open();

                    using (SQLiteCommand cmd = new SQLiteCommand(@"SELECT name FROM sqlite_master WHERE type = 'table' ORDER BY name", conn))
                    {
                        using (SQLiteDataReader sdr = cmd.ExecuteReader())
                        {
                            while (sdr.Read())
                            {
                                lstRet.Add(sdr.GetString(0));
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                throw new DataSourceManagerException(ex.Message);
            }

            return lstRet;
        }

        /// <summary>
        /// A missing table is a no-op. Existence is checked on one connection, then the drop runs
        /// on a second.
        /// </summary>
        public void DropDataTable(string sTableName)
        {
            try
            {
                if (this.ContainsDataTable(sTableName))
                {
                    using (SQLiteConnection conn = new SQLiteConnection(_connectionString))
                    {
                        conn.Open();

                        using (SQLiteCommand cmd = new SQLiteCommand("DROP TABLE [" + sTableName + "]", conn))
                        {
                            cmd.ExecuteNonQuery();
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                throw new DataSourceManagerException(ex.Message);
            }
        }

        /// <summary>
        /// Deletes all rows but keeps the table and its columns, and a missing table is ignored.
        /// sqlite_sequence is untouched, so new X_PK_ values continue after the old highest.
        /// </summary>
        public void ClearDataTable(string sTableName)
        {
            try
            {
                if (this.ContainsDataTable(sTableName))
                {
                    using (SQLiteConnection conn = new SQLiteConnection(_connectionString))
                    using (SQLiteCommand cmd = new SQLiteCommand("DELETE FROM [" + sTableName + "]", conn))
                    {
                        // The command was built before the connection opened; it needs an open
                        // connection only when it executes.
                        conn.Open();
                        cmd.ExecuteNonQuery();
                    }
                }
            }
            catch (Exception ex)
            {
                throw new DataSourceManagerException(ex.Message);
            }
        }

        /// <summary>
        /// VACUUM rebuilds the database file to reclaim space freed by drops and deletes, and it
        /// cannot run inside an open transaction. Errors are logged and then rethrown.
        /// </summary>
        public void ShrinkDataStore()
        {
            try
            {
                using (SQLiteConnection conn = new SQLiteConnection(_connectionString))
                {
                    conn.Open();

                    using (SQLiteCommand cmd = new SQLiteCommand("VACUUM ", conn))
                    {
                        cmd.ExecuteNonQuery();
                    }
                }
            }
            catch (Exception ex)
            {
                ApplicationFeedback.Logging.LogError("The following error occured while shrinking : " + ex.Message);
                throw new DataSourceManagerException(ex.Message);
            }
        }

        public SQLiteCommand GetUpdateCommand(IEnumerable<string> columnNames, string sTableName)
        {
            string sFields = "";
            string sValues = "";
            SQLiteCommand oRetVal;
            string sCommand;
            oRetVal = new SQLiteCommand();
            int i = 0;
            foreach (var columnName in columnNames)
            {
                sFields += "[" + cDbUtils.CleanColumnName(columnName) + "],";
                sValues += string.Format("@p{0},", i);
                oRetVal.Parameters.AddWithValue(string.Format("p{0}", i), null);
                i++;
            }

            if (sFields.EndsWith(","))
                sFields = sFields.Remove(sFields.LastIndexOf(","));
            if (sValues.EndsWith(","))
                sValues = sValues.Remove(sValues.LastIndexOf(","));

            // OR REPLACE makes a row that clashes with a UNIQUE or primary key value replace the
            // stored row instead of raising an error.
            sCommand = "INSERT OR REPLACE INTO [" + sTableName + "] (" + sFields + ") VALUES (" + sValues + ")";
            oRetVal.CommandText = sCommand;

            return oRetVal;
        }

        /// <summary>
        /// Returns false on any failure, because RunSQL throws by default and the exception is
        /// swallowed here.
        /// </summary>
        public bool RenameTable(string sTableName, string sNewTableName)
        {
            string sCommand;
            bool bRet = false;

            try
            {
                sCommand = "ALTER TABLE [" + sTableName + "]" + " RENAME TO " + "[" + sNewTableName + "]";

                bRet = RunSQL(sCommand);
            }
            catch (Exception)
            {

            }
            return bRet;
        }

        /// <summary>
        /// Runs one statement on its own connection. With bWarnOnFailure the error is logged as a
        /// warning and false is returned. Otherwise it is rethrown, so false is never returned.
        /// </summary>
        public bool RunSQL(string sSQL, bool bWarnOnFailure = false)
        {
            bool bRet = false;

            try
            {
                using (SQLiteConnection cn = new SQLiteConnection(_connectionString))
                using (SQLiteCommand cmd = new SQLiteCommand(sSQL, cn))
                {
                    cn.Open();
                    cmd.ExecuteNonQuery();
                    bRet = true;
                }
            }
            catch (Exception ex)
            {
                if (bWarnOnFailure)
                    ApplicationFeedback.Logging.LogWarn(ex.Message);
                else
                    throw new DataSourceManagerException(ex.Message);
            }

            return bRet;
        }

        /// <summary>
        /// Returns the data table schema for specific tables.
        /// </summary>
        public List<(string Name, Type Type)> GetDataTableSchema(string sDataSourceName)
        {
            // Returns (name, type) pairs in column order, including X_PK_ as long. An unknown
            // table gives an empty list.
            List<(string, Type)> lstRet = new List<(string, Type)>();

            try
            {
                using (SQLiteConnection cn = new SQLiteConnection(_connectionString))
                {
                    cn.Open();
                    using (SQLiteCommand cmd = new SQLiteCommand("SELECT c.* FROM sqlite_master AS t, pragma_table_info(t.name) AS c WHERE t.name = @name AND t.type = 'table'", cn))
                    {
                        cmd.Parameters.AddWithValue("@name", sDataSourceName);
                        using (SQLiteDataReader sdr = cmd.ExecuteReader())
                        {
                            while (sdr.Read())
                            {

                                string set = Convert.ToString(sdr["name"]);
                                // A column that GetTypeString declared as BOOLEAN is read back
                                // here as string.
                                var type = GetType(Convert.ToString(sdr["type"]));
                                lstRet.Add((set, type));
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                throw new DataSourceManagerException(ex.Message);
            }

            return lstRet;
        }


        #region Properties Functions
        /// <summary>
        /// Removes the stored property rows for the table from __COLUMNPROPERTIES and __PROPERTIES,
        /// leaving the table and its rows alone. Both deletes share one connection and run without
        /// a transaction.
        /// </summary>
        public void ResetDataTable(string sTableName)
        {
            try
            {
                using (SQLiteConnection conn = new SQLiteConnection(_connectionString))
                {
                    conn.Open();
                    using (SQLiteCommand cmd = new SQLiteCommand())
                    {
                        cmd.Connection = conn;
                        cmd.CommandText = "DELETE FROM [__COLUMNPROPERTIES] WHERE TABLENAME = @p1";
                        cmd.Parameters.AddWithValue("@p1", sTableName);
                        cmd.ExecuteNonQuery();

                        cmd.CommandText = "DELETE FROM [__PROPERTIES] WHERE DATASOURCENAME = @p1";
                        cmd.Parameters.AddWithValue("@p1", sTableName);
                        cmd.ExecuteNonQuery();
                    }
                }
            }
            catch (Exception ex)
            {
                throw new DataSourceManagerException(ex.Message);
            }
        }
        #endregion

        /// <summary>
        /// The caller must pass an open connection, since BeginTransaction needs one. If any
        /// statement throws, Commit is skipped and disposing the transaction rolls back the earlier
        /// ones, so the batch applies fully or not at all.
        /// </summary>
        public static void ApplyClassifications(SQLiteConnection oCn, List<string> lstClassificationUPDATEs)
        {
            using (SQLiteTransaction sqTransaction = oCn.BeginTransaction())
            {
                foreach (string s in lstClassificationUPDATEs)
                {
                    using (SQLiteCommand cmd = new SQLiteCommand(s, oCn, sqTransaction))
                    {
                        cmd.ExecuteNonQuery();
                    }
                }
                sqTransaction.Commit();
            }
        }

        internal SQLiteCommand GetExistsCommand(string sTableName, List<string> idents)
        {
            SQLiteCommand oRetVal = new SQLiteCommand();
            string sWhere = "";
            int i = 0;
            foreach (var sIdent in idents)
            {
                if (!string.IsNullOrEmpty(sWhere)) sWhere += " AND ";
                sWhere += string.Format("[{0}] = @p{1}", sIdent, i);
                i++;
            }

            string sCommand;

            sCommand = "SELECT COUNT(X_PK_) FROM [" + sTableName + "] WHERE " + sWhere;
            oRetVal.CommandText = sCommand;
            
            return oRetVal;
        }
    }
}
