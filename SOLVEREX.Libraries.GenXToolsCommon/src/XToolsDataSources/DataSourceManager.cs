/*
 * Manages one SQLite dataset file whose tables serve as data sources. It opens or creates the
 * file, upgrades its internal schema, imports connector rows into tables, builds SQL WHERE text
 * from filter settings, and runs auto-reload timers. LoadDataSet and CreateNewDataSet assign
 * _filename and then call InitializeHelpers; every other member depends on the context, helpers
 * and attribute manager built there from the Connection string. A refresh passes from
 * RefreshDataSourcesAsync through InternalRefreshDataAsync to
 * InternalRefreshDBConnectedTableAsync, which rebuilds the table's attributes and then runs
 * CloneData on a worker thread to recreate the table and insert the rows. Progress is published on
 * the shared event bus, and completion is reported through this class's events.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using System.Diagnostics;
using SOLVEREX.Libraries.GenUnits;
using System.Threading.Tasks;
using Melvevan.Libraries.VelviTia.GenericEventBus;
using Melvevan.Libraries.VelviTia.ApplicationFeedback;
using Melvevan.Libraries.VelviTia.Extensions;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsTemplates;
using System.Drawing;
using SOLVEREX.Libraries.GenXConnectors;
using System.Linq;
using LinqToDB;
using SOLVEREX.Libraries.GenXToolsCommon.Palettes;

namespace SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources
{
    /// <summary>
    /// Holds the state for a single open dataset file. Each call to LoadDataSet or CreateNewDataSet
    /// replaces the context, helpers, attributes and timers. Objects taken from Context or
    /// TemplateManager before such a call therefore still belong to the previous file.
    /// </summary>
    public class DataSourceManager
    {
        #region Private Member Data

        /// <summary>
        /// Password typed by the user. IsReadOnly compares it with the password stored in the
        /// dataset's global properties.
        /// </summary>
        string _enteredPassword;

        /// <summary>
        /// LINQ to DB context on the current file, shared by the data helper and both property
        /// helpers. InitializeHelpers disposes the old one before creating a new one.
        /// </summary>
        ORM.DataContext _ctx;

        /// <summary>
        /// Built from the Connection string rather than from _ctx, so it opens its own access to
        /// the same file.
        /// </summary>
        XToolsTemplates.TemplateManagerBase _templatManager;
        /// <summary>
        /// Table-level helper (drop, rename, clear, schema, shrink, generated commands) working
        /// through the shared context.
        /// </summary>
        DataHelper _dbHelper;
        DataSourceProperties _datasourceProps;
        ColumnProperties _columnProps;
        /// <summary>
        /// Per-table cache of column attributes. Its RebuildAttributes request is wired to
        /// OnRebuildAttributes, which reloads a table's attributes from the table's actual schema
        /// and its saved column properties.
        /// </summary>
        private AttributeManager _attrMan;
        /// <summary>
        /// Dataset-wide settings: password, schema version, global filter and colour palette. It is
        /// null until the first load or create, and IsReadOnly checks for that.
        /// </summary>
        private Properties.GlobalProperties _globalProperties;

        /// <summary>
        /// Path of the open SQLite file. Connection is rebuilt from it on every read, so each query
        /// targets whatever file this names at the time of the call.
        /// </summary>
        protected string _filename;
        /// <summary>
        /// Recreated empty by InitializeHelpers on every load or create.
        /// </summary>
        protected Dictionary<string, SingleDataSourceManager> _dataSources;

        /// <summary>
        /// One Windows Forms timer per table whose AutoReload setting is on, keyed by table name.
        /// GenerateAutoReloadTimers rebuilds the whole set, and UpdateAutoReloadTimer replaces
        /// single entries.
        /// </summary>
        private Dictionary<string, System.Windows.Forms.Timer> _reloadTimers;
        #endregion
        #region Events

        /// <summary>
        /// Raised once per table at the end of each import attempt. The success flag is true when
        /// the result carries no error text.
        /// </summary>
        public event EventHandler<ConnectorRefreshCompleteEventArgs> ConnectorRefreshComplete;
        /// <summary>
        /// Raised once at the end of a batch refresh. It carries the overall flag and the error
        /// text of each failed table.
        /// </summary>
        public event EventHandler<AllConnectorsRefreshCompleteEventArgs> AllConnectorRefreshComplete;

        /// <summary>
        /// Raised on each tick of a table's reload timer with that table's name. This class does
        /// not reload anything itself; a subscriber has to start the refresh.
        /// </summary>
        public event EventHandler<DoAutoReloadEventArgs> DoAutoReload;
        /// <summary>
        /// Raised after a successful load when the dataset holds a non-empty stored password,
        /// passing that password to the handler.
        /// </summary>
        public event EventHandler<RequestPasswordEventArgs> RequestPassword;
        public event EventHandler<DataSetFinalizedEventArgs> DataSetFinalized;

        #endregion
        #region Properties
        /// <summary>
        /// Extra SQL condition that BuildAllFilters appends after the global filter. Null or empty
        /// adds nothing.
        /// </summary>
        public string ReportingFilter { get; set; }
        #endregion
        #region Public Methods

        /// <summary>
        /// Builds no database objects. Until a file is loaded or created, _filename is null, so
        /// Connection is the bare "Data Source=" that DataSources checks for, and fields such as
        /// _attrMan are still null.
        /// </summary>
        public DataSourceManager()
        {
            // get the right language translation from the GenUnits library in the cGlobals class.
            UnitHelper.InitializeUnits(System.Environment.MachineName);
        }

        // Create some Helper classes to manage keeping the sub classes in sync
        private void InitializeHelpers()
        {
            // The attribute manager is replaced first, so attributes cached for a previously
            // opened file are dropped along with the old instance.
            _attrMan = new AttributeManager();
            // Routes schema-driven rebuild requests to OnRebuildAttributes, which reads the table
            // schema through _dbHelper and calls the map-based RebuildAtributes overload.
            _attrMan.RebuildAttributes += OnRebuildAttributes;
            // Releases the context on the previously opened file before pointing a new one at the
            // current file.
            _ctx?.Dispose();
            // Connection is derived from _filename at this moment. This is why LoadDataSet and
            // CreateNewDataSet assign _filename before calling this method.
            _ctx = ORM.DataContext.CreateFromConnection(Connection);

            _dataSources = new Dictionary<string, SingleDataSourceManager>();

            _templatManager = new XToolsTemplates.TemplateManagerBase(Connection);
            // DataHelper and the property helpers below all take the same new context, so they
            // read and write the same file.
            _dbHelper = new DataHelper(_ctx);

            _columnProps = new ColumnProperties(_ctx);
            _datasourceProps = new DataSourceProperties(_ctx);

            _globalProperties = new Properties.GlobalProperties(_ctx);
        }

        /// <summary>
        /// Returns true only when the file passes CheckDataSetFile and the whole setup succeeds.
        /// Every exception, including the invalid-file one thrown below, goes to ExceptionHelper
        /// instead of propagating, so callers only see false. The "Complete" progress message is
        /// published in every case.
        /// </summary>
        public bool LoadDataSet(string fileName)
        {

            bool rs = false;
            try
            {
                EventBus.Instance.Publish(new ProgressEvent("Loading. Please Wait..."));

                // A missing or non-SQLite file yields false here. The else branch then throws, and
                // the catch below reports it.
                if (CheckDataSetFile(fileName))
                {
                    // Set before InitializeHelpers because the new context and helpers are all
                    // built from the Connection string derived from this path.
                    _filename = fileName;
                    InitializeHelpers();

                    // Passing false keeps the existing property tables and stored password. The
                    // __GLOBALTEMPLATES check and schema patching still run on every load.
                    ResetDataSetManager(false);

                    Logging.LogInfo("Loaded " + _filename);

                    // Makes connector configuration paths resolve against the folder that holds
                    // the dataset file.
                    GenXConnectors.BaseConnector.ConfigurationFileLocation = Path.GetDirectoryName(_filename);
                    // save as the last opened simulation
                    Interaction.SaveSetting(Logging.ProductName, "Options", "LastFileName", _filename);

                    // Check to see if we have Scenarios that need a password
                    if (!String.IsNullOrEmpty(GlobalProperties.Password))
                        RequestPassword?.Invoke(this, new RequestPasswordEventArgs(GlobalProperties.Password));

                    // Set up the auto Timers
                    GenerateAutoReloadTimers();
                    rs = true;

                }
                else
                    throw new ApplicationException("The file " + fileName + " does not appear to be a valid " + Application.ProductName + " file. Please check the filename and try again.");

            }

            catch (Exception e)
            {
                // Errors are handled here and not rethrown, so rs stays false for any failure
                // after the progress message.
                ExceptionHelper.HandleError(e);
            }
            finally
            {
                EventBus.Instance.Publish(new ProgressEvent("Complete"));
            }

            return rs;
        }


        /// <summary>
        /// Has a side effect on disk: it clears the file's read-only attribute before reading. A
        /// missing file returns false without throwing. A failure while reading the header is
        /// rethrown as ApplicationException with the original message. The attribute change happens
        /// outside the try, so an error there propagates unwrapped.
        /// </summary>
        protected bool CheckDataSetFile(string fileName)
        {
            bool rs = false;

            // Check to see if file is read-only, if so then turn read-only off
            if (File.Exists(fileName))
            {
                // Always open as read/write
                FileAttributes att = File.GetAttributes(fileName);
                // Clears only the ReadOnly bit and keeps the other flags; for example, ReadOnly
                // plus Archive becomes Archive.
                att &= ~FileAttributes.ReadOnly;
                File.SetAttributes(fileName, att);

                // check that the first 16 characters of the file
                // are the SQLITE_FILE_HEADER
                try
                {
                    // correct header?
                    rs = IsSQLiteFile(fileName);
                }
                catch (Exception e)
                {
                    // Covers read errors from IsSQLiteFile, including an empty file, where there
                    // is no first line to test.
                    throw new ApplicationException("Unable to open " + fileName + " the following Error occured" + Environment.NewLine + Environment.NewLine + e.Message);
                }

            }

            return rs;
        }

        /// <summary>
        /// Resets cached attributes and brings the file's structure up to date. Property tables are
        /// created only for a brand-new dataset. The global templates table is created whenever it
        /// is absent. The schema patches always run last.
        /// </summary>
        private void ResetDataSetManager(bool bIsNew)
        {
            _attrMan.ClearAttributes();

            if (bIsNew)
            {
                // These tables must exist before the password is cleared through GlobalProperties
                // on the next line.
                Properties.BaseDataSourceProperties.CreatePropertiesTable(Connection);
                ColumnProperties.CreateColumnPropertiesTable(Connection);

                // reset properties
                GlobalProperties.Password = "";
            }

            // Created here when absent, so the patch steps that test for __GLOBALTEMPLATES find it
            // present.
            if (!ContainsDataTable("__GLOBALTEMPLATES"))
                GenericTemplateManager.CreateGenericTemplateTable(Connection);

            // Runs on both load and create and may throw DataSourceManagerException. In
            // LoadDataSet that exception is handled and turns into a false result.
            PatchDatabase();
        }



        /// <summary>
        /// Unlike LoadDataSet, this method checks no file header, publishes no progress, raises no
        /// password request and does not record the last file name. Exceptions propagate to the
        /// caller.
        /// </summary>
        public void CreateNewDataSet(string filename)
        {
            _filename = filename;
            InitializeHelpers();

            ResetDataSetManager(true);

            GenerateAutoReloadTimers();
        }

        // Just like calling FinalizeDataSources(_filename, bSkipReload, bSkipNoData);
        public bool FinalizeDataSources(bool bSkipReload, bool bSkipNoData)
        {
            // Uses the current path, so the copy-and-reload branch of the full overload is
            // skipped.
            return FinalizeDataSources(_filename, bSkipReload, bSkipNoData);
        }

        /// <summary>
        /// Prepares the dataset for saving and optionally writes it to another path. Any error is
        /// logged by message only and turns into a false result. The "Complete" progress message is
        /// always published.
        /// </summary>
        public bool FinalizeDataSources(string sFilename, bool bSkipReload, bool bNoData)
        {
            bool rs = false;

            try
            {
                // Order matters here. Temporary plot tables are dropped, column properties are
                // saved, and connector data is optionally cleared before the file is copied, so
                // the copy reflects these changes. When sFilename differs from _filename (null and
                // empty count as equal), the file is copied over the target and, unless
                // bSkipReload is set, LoadDataSet switches _filename to the new path. With
                // bSkipReload set, the manager stays on the old file.
                EventBus.Instance.Publish(new ProgressEvent("Finalizing. Please Wait..."));
                // remove temp tables
                // only keep the data from tables that have no source attached
                foreach (string sTableName in _dbHelper.GetTables())
                {
                    // Only tables that cDbUtils.IsPlotDataTable recognises are dropped. All other
                    // tables keep their data.
                    if (cDbUtils.IsPlotDataTable(sTableName))
                    {
                        // remove Temp PlotData
                        _dbHelper.DropDataTable(sTableName);
                    }
                }

                // Save all Column properties
                _columnProps.SaveColumnProperties(DataSources(), _attrMan.TableAttributes);

                // remove those that don't need saving
                if (bNoData)
                {
                    // Acts on the currently open file before any copy is made, so the open file
                    // also loses its imported rows, not only the saved copy.
                    RemoveLinkedData();
                }

                // if the filenames are different, copy the db to the new location then load it
                if ((sFilename ?? "") != (_filename ?? ""))
                {
                    // copy the db to the new filename
                    if (File.Exists(_filename))
                        File.Copy(_filename, sFilename, true);

                    // open the db from the new filename
                    if (!bSkipReload)
                        LoadDataSet(sFilename);
                }

                // save as the last opened simulation
                Interaction.SaveSetting(Logging.ProductName, "Options", "LastFileName", _filename);

                // Raised only after every step above has succeeded; any exception skips it.
                DataSetFinalized?.Invoke(this, new DataSetFinalizedEventArgs());

                rs = true;
            }
            catch (Exception ex)
            {
                Logging.LogError("The following error occured while saving : " + ex.Message);
            }
            finally
            {
                EventBus.Instance.Publish(new ProgressEvent("Complete"));
            }

            return rs;

        }

        /// <summary>
        /// Hides temporary files. A path ending in ".tmp.xdb" reads as empty, while any other path,
        /// including null, is returned unchanged.
        /// </summary>
        public string Filename
        {
            get
            {
                string s = _filename;
                if (!String.IsNullOrEmpty(s) && s.EndsWith(".tmp.xdb")) s = "";
                return s;
            }
        }

        /// <summary>
        /// Tests only that the file exists on disk; it does not check whether it is a valid SQLite
        /// file.
        /// </summary>
        public bool DataSetIsReady()
        {
            return File.Exists(_filename);
        }

        /// <summary>
        /// A null list refreshes every non-special table returned by DataSources. An empty list
        /// refreshes nothing but still raises AllConnectorRefreshComplete, with success false,
        /// because no table result is produced.
        /// </summary>
        public async Task RefreshDataSourcesAsync(List<string> lstTablesToRefresh)
        {

            List<string> lstRefreshParams = new List<string>();
            if (lstTablesToRefresh == null)
            {
                // refresh all data sources
                lstRefreshParams.AddRange(DataSources());
            }
            else
            {
                // Copies the caller's list, so the refresh never modifies it or reads it again.
                lstRefreshParams.AddRange(lstTablesToRefresh);
            }

            await InternalRefreshDataAsync(lstRefreshParams);

        }

        public async Task RefreshDataSourceAsync(string sTableToRefresh)
        {
            List<string> lstRefreshParams = new List<string> { sTableToRefresh };
            await InternalRefreshDataAsync(lstRefreshParams);
        }

        /// <summary>
        /// Validates the new name (non-empty, none of the rejected characters, not already
        /// present), then copies the rows with CREATE TABLE AS SELECT. That SQLite form copies
        /// column names and data but no keys or constraints. Column properties and attributes are
        /// not copied. SQL errors propagate, and an invalid name returns the validation reason in
        /// Errors.
        /// </summary>
        public async Task<RefreshTableResult> CloneDataAsync(string sTableName, string sNewTableName)
        {
            RefreshTableResult result = new RefreshTableResult();

            string errs = "";
            if (TableNameIsValid(sNewTableName, ref errs))
            {

                using (var cn = new System.Data.SQLite.SQLiteConnection(Connection))
                {
                    cn.Open();

                    using (var cm = new System.Data.SQLite.SQLiteCommand(cn))
                    {

                        cm.CommandText = "CREATE TABLE [" + sNewTableName + "] AS SELECT * FROM [" + sTableName + "]";
                        cm.ExecuteNonQuery();
                    }
                }

                result.Success = true;
            }
            else
            {
                result.Errors.AppendLine(errs);
            }
            // All work above runs synchronously; this only wraps the finished result in a
            // completed task.
            return await Task.FromResult(result);

        }

        /// <summary>
        /// Core import. It recreates or merges the table from headers, then inserts the rows inside
        /// a single transaction while counting imported and skipped rows. Any failure, including
        /// the read-only check, is caught and reported through result.Errors instead of being
        /// thrown. The rows enumerable is first read here, so any work it does runs on the calling
        /// thread, which is a pool thread when called from InternalRefreshDBConnectedTableAsync.
        /// </summary>
        private RefreshTableResult CloneData(List<ColumnDefinition> headers, IEnumerable<object[]> rows, string sNewTableName, bool bKeepExistingData)
        {
            RefreshTableResult result = new RefreshTableResult();

            System.Data.SQLite.SQLiteCommand cmRecordExists = null;

            List<string> idents = null;
            int[] identIdx = null;
            long lCnt = 0;

            try
            {

                EventBus.Instance.Publish(new ProgressEvent("Preparing Import..."));

                // Thrown inside the try, so a read-only dataset returns an unsuccessful result
                // instead of an exception.
                if (IsReadOnly) throw new DataSourceManagerException("The DataSet is marked ReadOnly, new Data Sources cannot be added.");

                // With bKeepExistingData, the old rows are copied into the rebuilt table before
                // the new rows arrive, which is what makes the duplicate check below meaningful.
                CreateDbDataTable(headers, sNewTableName, bKeepExistingData);

                using (var cn = new System.Data.SQLite.SQLiteConnection(Connection))
                {
                    cn.Open();

                    if (bKeepExistingData)
                    {
                        // get the list of identity columns for this table
                        idents = _attrMan.Attributes(sNewTableName).Where(a => a.Value.Identity).Select(a => a.Value.ColumnName).ToList();
                        // Maps each identity column name to its position in headers, comparing
                        // cleaned names without regard to case. A name not found gives -1. For
                        // example, identity columns [Id, Site] against headers [Site, Value, ID]
                        // give [2, 0].
                        identIdx = idents.Select(n => headers.FindIndex(h => string.Equals(cDbUtils.CleanColumnName(h.ColumnName), cDbUtils.CleanColumnName(n), StringComparison.OrdinalIgnoreCase))).ToArray();
                        // The existence check is built only when the table has identity columns.
                        // Otherwise cmRecordExists stays null and every row that is not entirely
                        // DBNull is inserted.
                        if (idents.Count > 0)
                        {
                            cmRecordExists = _dbHelper.GetExistsCommand(sNewTableName, idents);
                            cmRecordExists.Connection = cn;

                        }
                    }

                    // All inserts share one transaction and are committed together after the loop.
                    // An exception before Commit leaves nothing committed, because the transaction
                    // is disposed without being committed.
                    using (var tran = cn.BeginTransaction())
                    {

                        // Parameters follow the header order, so values[i] binds to parameter i.
                        // Each row array must therefore list its values in the same order as
                        // headers.
                        using (var cm = _dbHelper.GetUpdateCommand(headers.Select(x => x.ColumnName), sNewTableName))
                        {
                            cm.Connection = tran.Connection;
                            cm.Transaction = tran;

                            lCnt = 0;
                            // Convert the DictionaryResults to Rows
                            foreach (object[] values in rows)
                            {

                                // Counts only DBNull entries; a plain null value is not counted.
                                int nulls = values.Where(v => v is DBNull).Count();

                                // A row is skipped when every column is DBNull, or when its
                                // identity values already match a stored record. Identity values
                                // are picked through identIdx, and a missing column is supplied as
                                // DBNull. For example, with 3 headers, the row [DBNull, DBNull,
                                // DBNull] gives nulls = 3, which equals the header count, so the
                                // row is skipped.
                                if (nulls != headers.Count && !RecordExists(cmRecordExists, idents, cmRecordExists == null ? values : identIdx.Select(k => k < 0 ? DBNull.Value : values[k]).ToArray()))
                                {

                                    // Clears values left from the previous row, so a row with
                                    // fewer values than parameters writes nulls into the remaining
                                    // columns instead of stale data.
                                    foreach (System.Data.SQLite.SQLiteParameter p in cm.Parameters)
                                    {
                                        p.Value = null;
                                    }

                                    for (int i = 0; i < values.Length; i++)
                                    {
                                        cm.Parameters[i].Value = values[i];
                                    }

                                    cm.ExecuteNonQuery();
                                    result.Imported++;
                                }
                                else
                                {
                                    result.Skipped++;
                                }

                                lCnt++;
                                // Publishes a progress message at 1,000, 2,000 and so on. Skipped
                                // rows count toward these numbers as well as imported ones.
                                if (lCnt % 1000 == 0)
                                {
                                    EventBus.Instance.Publish(new ProgressEvent(string.Format("Imported {0:N0} Rows", lCnt)));
                                }

                            }

                            // Column properties are cloned only after a successful commit and only
                            // for tables that cDbUtils does not mark as special.
                            tran.Commit();

                            // Attributes will ALREADY contain properties from the datafile. The following will have NO effect
                            if (!cDbUtils.IsSpecialTable(sNewTableName))
                                _columnProps.CloneColumnProperties(headers, sNewTableName);


                        }
                    }
                }
                result.Success = true;
            }
            catch (Exception ex)
            {

                result.Errors.AppendLine(ex.Message);

            }
            finally
            {
                // The existence command is created outside the using blocks, so it is disposed
                // here on both the success and the failure path.
                cmRecordExists?.Dispose();
            }

            return result;

        }

        /// <summary>
        /// Returns false when no command exists or no identity columns are defined. Otherwise it
        /// binds row values by position to the parameters p0, p1 and so on, which must match the
        /// names used by GetExistsCommand. It then treats a scalar count above zero as "exists".
        /// For example, the row [5, "A"] binds p0 = 5 and p1 = "A".
        /// </summary>
        private bool RecordExists(System.Data.SQLite.SQLiteCommand cmRecordExists, List<string> idents, object[] row)
        {
            if (cmRecordExists == null) return false;

            if (idents == null || idents.Count == 0) return false;

            // Parameters are rebuilt for every row because the same command object is reused
            // across the whole import.
            cmRecordExists.Parameters.Clear();
            // assume the order is the same
            for (int i = 0; i < idents.Count; i++)
                cmRecordExists.Parameters.AddWithValue($"p{i}", row[i]);

            var result = cmRecordExists.ExecuteScalar();
            int cnt = Convert.ToInt32(result);
            return cnt > 0;
        }


        /// <summary>
        /// Lists the user tables in name order, leaving out those that cDbUtils.IsSpecialTable
        /// flags. Before any file is set, the list is empty. Every error is rethrown as
        /// DataSourceManagerException with the original message.
        /// </summary>
        public List<string> DataSources()
        {
            List<string> lstSources = new List<string>();
            System.Data.DataTable dtTableNames = new System.Data.DataTable();

            try
            {
                // Connection equals exactly this text when _filename is null or empty, meaning no
                // dataset is open.
                if (Connection != "Data Source=")
                {
                    string sTableName;
                    using (var cn = new System.Data.SQLite.SQLiteConnection(Connection))
                    {
                        cn.Open();
                        // sqlite_master holds one row per schema object; filtering on type 'table'
                        // leaves out indexes, views and triggers.
                        using (var cm = new System.Data.SQLite.SQLiteCommand(@"SELECT name FROM sqlite_master WHERE type = 'table' ORDER BY name", cn))
                        {
                            using (var dr = cm.ExecuteReader())
                            {
                                // Names are buffered into a DataTable, so the connection is closed
                                // before the special-table filtering runs.
                                dtTableNames.Load(dr);
                            }
                        }
                    }

                    foreach (System.Data.DataRow dr in dtTableNames.Rows)
                    {
                        sTableName = (string)dr["name"];
                        // exlude some special tables
                        if (!cDbUtils.IsSpecialTable(sTableName))
                            lstSources.Add(sTableName);

                    }
                }

                return lstSources;

            }
            catch (Exception e)
            {
                throw new DataSourceManagerException(e.Message);
            }


        }

        /// <summary>
        /// Overwrites the stored connector type and properties of every non-special table with this
        /// one connector, including tables that had no connector before. It then refreshes all of
        /// them.
        /// </summary>
        public async Task UpdateAllConnectedTablesAsync(BaseConnector oConnector)
        {
            // Force all tables with connector to use the same fields
            foreach (string sTableName in DataSources())
                ConnectDataSource(sTableName, oConnector);

            await RefreshDataSourcesAsync(null);
        }

        /// <summary>
        /// True only when the table is backed by a connector and currently has zero rows. Tables
        /// without a connector are never counted. Errors are rethrown as
        /// DataSourceManagerException, and the connection is closed in every case.
        /// </summary>
        private bool TableNeedsImporting(string sTableName)
        {
            var cn = new System.Data.SQLite.SQLiteConnection(Connection);
            var cm = new System.Data.SQLite.SQLiteCommand(@"SELECT Count(*) FROM [" + sTableName + "]", cn);
            bool rs = false;
            try
            {
                if (TableUsesDataConnector(sTableName))
                {

                    cn.Open();
                    var cnt = cm.ExecuteScalar();

                    // COUNT(*) comes back from SQLite as a 64-bit integer, hence the Int64
                    // conversion.
                    rs = Convert.ToInt64(cnt) == 0;

                }
            }
            catch (Exception e)
            {
                throw new DataSourceManagerException(e.Message);
            }
            finally
            {
                cn.Close();
            }
            return rs;
        }

        // Check to see what the import status is - may be required if file saved with no data
        public async Task CheckTableImportStatusAsync(string sTableName)
        {

            // Triggers an import only for a connector-backed table with no rows, for example a
            // table whose rows were cleared by FinalizeDataSources with bNoData set.
            if (TableNeedsImporting(sTableName))
            {
                Logging.LogWarn(sTableName + " has no data. An On-Demand data import will be initiated");
                await RefreshDataSourceAsync(sTableName);
            }
        }



        /// <summary>
        /// sFilter is raw SQL appended after WHERE and must not start with the keyword itself. For
        /// example, "Age &gt; 30" gives SELECT * FROM [T] WHERE Age &gt; 30. BuildFilter's output
        /// already starts with WHERE, so it does not fit here as is. An empty connector table is
        /// imported first. Every error is rethrown as DataSourceManagerException.
        /// </summary>
        public async Task<System.Data.DataTable> GetDataTableAsync(string sTableName, string sFilter)
        {
            string sSQL;
            System.Data.DataTable dt;

            try
            {
                // Warn the developer and Force a Refresh
                await CheckTableImportStatusAsync(sTableName);

                sSQL = $"SELECT * FROM [{sTableName}]";
                if (!String.IsNullOrEmpty(sFilter)) sSQL += " WHERE " + sFilter;

                using (var cn = new System.Data.SQLite.SQLiteConnection(Connection))
                {
                    cn.Open();

                    using (var cm = new System.Data.SQLite.SQLiteCommand(sSQL, cn))
                    {
                        // The returned DataTable takes the source table's name.
                        dt = new System.Data.DataTable(sTableName);

                        using (var dr = cm.ExecuteReader())
                        {
                            dt.Load(dr);
                        }
                    }
                }

            }
            catch (Exception ex)
            {
                throw new DataSourceManagerException(ex.Message);
            }

            return dt;

        }




        /// <summary>
        /// Writes a tab-separated UTF-8 file, overwriting any existing one. The header row and each
        /// data row list the table's attributes in dictionary order, and every field, including the
        /// last, is followed by a tab. String values are wrapped in double quotes; other values are
        /// written as their text form. sFilter is not applied to the query. Errors are rethrown as
        /// DataSourceManagerException.
        /// </summary>
        public async Task ExportDataAsync(string sFileName, string sTableName, string sFilter)
        {

            try
            {
                EventBus.Instance.Publish(new ProgressEvent("Exporting " + sTableName));

                await CheckTableImportStatusAsync(sTableName);

                using (StreamWriter oStr = new StreamWriter(sFileName, false, System.Text.Encoding.UTF8, 1024 * 1024))
                {
                    // Do headers
                    var dicAttr = Attributes(sTableName);

                    // Columns come from the cached attributes, not the table schema, so an
                    // attribute whose column is missing from the table fails on the lookup below.
                    foreach (var oAttr in dicAttr.Values)
                    {
                        oStr.Write(oAttr.ColumnName);
                        oStr.Write("\t");
                    }

                    oStr.WriteLine();

                    using (var cn = new System.Data.SQLite.SQLiteConnection(Connection))
                    using (var cm = new System.Data.SQLite.SQLiteCommand())
                    {
                        cm.Connection = cn;
                        cm.CommandText = "SELECT * FROM [" + sTableName + "]";

                        cm.Connection.Open();
                        using (var dr = cm.ExecuteReader())
                        {
                            while (dr.Read())
                            {
                                foreach (var oAttr in dicAttr.Values)
                                {
                                    // A DBNull value writes as empty text, leaving an empty field
                                    // between the tabs.
                                    var oData = dr[oAttr.ColumnName];
                                    // Quote all strings
                                    if (oData is string)
                                    {
                                        oStr.Write('\"');
                                        oStr.Write(oData);
                                        oStr.Write('\"');
                                    }
                                    else
                                    {
                                        oStr.Write(oData);
                                    }
                                    oStr.Write("\t");
                                }

                                oStr.WriteLine();
                                // Processes pending window messages after each row so the user
                                // interface keeps responding during a long export.
                                Application.DoEvents();
                            }
                            // Published only after every row has been written without error.
                            EventBus.Instance.Publish(new ProgressEvent("Complete"));
                        }
                    }

                }
            }
            catch (Exception ex)
            {
                throw new DataSourceManagerException(ex.Message);
            }

        }

        // Clears out saved data (leaves table structure in memory), 
        // also removes any column properties of linked tables
        protected void RemoveLinkedData()
        {

            // Empties every connector-backed table while keeping its structure, so
            // CheckTableImportStatusAsync will later find it empty and re-import it. Tables
            // without a connector keep their rows. ClearDataTable throws on a read-only dataset.
            foreach (string sTableName in DataSources())
            {
                if (TableUsesDataConnector(sTableName))
                {
                    ClearDataTable(sTableName);
                }

            }

            // Shrinks the file once, after all the clears, to reclaim the space freed by the
            // deleted rows.
            _dbHelper.ShrinkDataStore();

        }

        public void ShrinkDataStore()
        {
            _dbHelper.ShrinkDataStore();
        }

        // Get all Attributes from all tables, method does not check validity of attribute, may be empty
        public List<XToolsAttributes.cBaseAttribute> AllAttributes()
        {
            // Flattens the per-table dictionaries into one list in table order. It is empty when
            // no attributes are cached.
            return _attrMan.TableAttributes.Select(k => k.Value).SelectMany(a => a.Select(b => b.Value)).ToList();
        }

        public Dictionary<string, XToolsAttributes.cBaseAttribute> Attributes(string sDataSourceName)
        {  // allow empty
            return _attrMan.Attributes(sDataSourceName);
        }

        // This method handles an AttributeManager.RebuildAttributes request from 
        // the Attribute Manager
        private void OnRebuildAttributes(string sDataSourceName)
        {
            // Get a list of Name-Value Pairs that define the db Datatable Columns and Types
            List<(string Name, Type Type)> map = _dbHelper.GetDataTableSchema(sDataSourceName);

            // RELOAD Attributes
            RebuildAtributes(map, sDataSourceName);
        }

        #region Attributes
        /// <summary>
        /// False when either name is null or empty. Otherwise the answer reflects the cached
        /// attributes, not the live table schema.
        /// </summary>
        public bool DataSourceContainsColumn(string sDataSourceName, string sName)
        {
            bool rs = false;

            if (!String.IsNullOrEmpty(sDataSourceName) && !String.IsNullOrEmpty(sName))
            {
                rs = AttributeFromColumn(sDataSourceName, sName) != null;
            }

            return rs;
        }

        /// <summary>
        /// An empty column name returns null without consulting the attribute manager. An empty
        /// table name is passed through.
        /// </summary>
        public XToolsAttributes.cBaseAttribute AttributeFromColumn(string sDataSourceName, string sName)
        {
            if (String.IsNullOrEmpty(sName))
            {
                return null;
            }
            else
            {
                return _attrMan.AttributeFromColumn(sDataSourceName, sName);
            }

        }


        public XToolsAttributes.cDisplayAttribute DisplayAttributeFromColumn(string sDataSourceName, string sName)
        {
            return this.AttributeFromColumn<XToolsAttributes.cDisplayAttribute>(sDataSourceName, sName);
        }

        public XToolsAttributes.cNumericAttribute NumericAttributeFromColumn(string sDataSourceName, string sName)
        {
            return this.AttributeFromColumn<XToolsAttributes.cNumericAttribute>(sDataSourceName, sName);
        }



        /// <summary>
        /// Skips the empty-name check of the non-generic overload. The cast throws
        /// InvalidCastException when the stored attribute is not a T; a null attribute is returned
        /// as null.
        /// </summary>
        public T AttributeFromColumn<T>(string sDataSourceName, string sName) where T : XToolsAttributes.cDisplayAttribute
        {
            return (T)_attrMan.AttributeFromColumn(sDataSourceName, sName);
        }

        #endregion


        #region Protected Methods

        /// <summary>
        /// Builds attributes from connector column definitions. Without keepExistingData, the
        /// table's attributes are cleared first. With it, existing attributes stay in place and
        /// matching ones are added or modified by AddAttribute.
        /// </summary>
        protected void RebuildAtributes(List<ColumnDefinition> headers, string sDataSourceName, bool keepExistingData)
        {
            if (!keepExistingData) _attrMan.ClearAttributes(sDataSourceName);

            // Create or modify existing attributes
            foreach (ColumnDefinition header in headers)
            {
                // Saved column properties are looked up by table and column name for every header,
                // including new columns that have no saved entries.
                Dictionary<string, object> props = _columnProps.GetColumnProperties(sDataSourceName, header.ColumnName);
                // The connector's column properties (units, descriptions) apply until saved ones replace them.
                foreach (var p in header.ExtendedProperties) if (!props.ContainsKey(p.Key)) props.Add(p.Key, p.Value);

                // Receives the merged properties. For example, saved {Units: m} combined with
                // connector {Units: ft, Description: x} gives {Units: m, Description: x}.
                // GetDistinct and GetAttributeColor are passed as callbacks for value lists and
                // default colours.
                _attrMan.AddAttribute(
                  sDataSourceName,
                  header.Caption,
                  header.ColumnName,
                  header.DataType,
                  header.AllowNUlls,
                  props,
                  GetDistinct,
                  GetAttributeColor);

            }
        }

        /// <summary>
        /// Schema-driven rebuild used by OnRebuildAttributes. It always clears the table's
        /// attributes first, so a null map leaves the table with none. The allow-nulls argument is
        /// passed as null because the schema map carries no nullability.
        /// </summary>
        protected void RebuildAtributes(List<(string Name, Type Type)> map, string sDataSourceName)
        {
            // Fully clear out any attributes
            _attrMan.ClearAttributes(sDataSourceName);

            // Columns named X_PK_ are skipped, so no attribute is created for them.
            if (map != null)
            {
                // Create or modify existing attributes from the Schema
                foreach (var c in map)
                {

                    // Exclude internal primary keys
                    if (c.Name != "X_PK_")
                    {
                        // Get the saved properties
                        var props = _columnProps.GetColumnProperties(sDataSourceName, c.Name);

                        // The initial value does not survive a failed lookup, because TryGetValue
                        // sets its out argument to null when the key is missing. The fallback
                        // below restores the column name.
                        object sCaption = c.Name;

                        // A saved "Caption" property overrides the column name. For example,
                        // column "temp_c" with Caption "Temperature" is shown as "Temperature".
                        if (!props.TryGetValue("Caption", out sCaption))
                            sCaption = c.Name;

                        _attrMan.AddAttribute(
                            sDataSourceName,
                            Convert.ToString(sCaption),
                            c.Name,
                            c.Type,
                            null,
                            props,
                            GetDistinct,
                            GetAttributeColor);
                    }
                }
            }
        }


        /// <summary>
        /// Imports one table from its stored connector. A table with no connector type imports
        /// nothing, yet it still receives a LastUpdated stamp and the result is returned as
        /// constructed. Failures are not thrown: the stack trace is appended to Errors and logged.
        /// The finally block always publishes the counts and raises ConnectorRefreshComplete, with
        /// success meaning the error text is empty.
        /// </summary>
        private async Task<RefreshTableResult> InternalRefreshDBConnectedTableAsync(string sTableName)
        {

            List<ColumnDefinition> headers;
            IEnumerable<object[]> rows;
            RefreshTableResult result = new RefreshTableResult();

            bool bKeepExistingData;

            try
            {

                Logging.LogInfo("Attempting to Import data for " + sTableName);

                // Load the Data Source Connnector (if one is defined)
                string sTypeName = _datasourceProps.get_ConnectorType(sTableName);
                // The connector is recreated from the type name and serialized properties that
                // ConnectDataSource stored.
                string sProperties = _datasourceProps.get_ConnectorProperties(sTableName);

                if (!String.IsNullOrEmpty(sTypeName))
                {
                    Logging.LogInfo("Loading Data Connector");

                    // CloneData is awaited inside this block, so the rows enumerable is fully
                    // consumed before the connector is disposed.
                    using (var oXCon = BaseConnector.CreateConnector(sTypeName, sProperties))
                    {
                        // The connector decides the mode: accumulating keeps the table's existing
                        // rows and merges new columns, otherwise the table is rebuilt from
                        // scratch.
                        bKeepExistingData = oXCon.AccumulateData;

                        headers = await oXCon.GetColumnDefinitionsAsync();

                        //Get all our data rows to initalize the data table
                        rows = oXCon.GetData();

                        // Save the current column properties
                        _columnProps.SaveColumnProperties(new string[] { sTableName }, _attrMan.TableAttributes);

                        // Do AttributeFromColumn Rebuild
                        RebuildAtributes(headers, sTableName, bKeepExistingData);

                        EventBus.Instance.Publish(new ProgressEvent("Importing " + sTableName, 0));

                        // The insert loop, including reading rows from the connector, runs on a
                        // thread-pool thread.
                        result = await Task.Run(() => CloneData(headers, rows, sTableName, bKeepExistingData));

                        // Converting the failure into an exception routes it to the catch below,
                        // which adds the stack trace after CloneData's own error text.
                        if (!result.Success)
                            throw new DataSourceManagerException("Cannot Import " + sTableName + ". " + result.Errors.ToString());

                    }
                }

                // Reached only when nothing above threw, so a failed import keeps the table's
                // previous timestamp.
                LastUpdated(sTableName, DateTime.Now);

                GC.Collect();
            }
            catch (Exception ex)
            {
                // Records the stack trace rather than the message. For exceptions thrown here, the
                // message is already in Errors from CloneData.
                result.Errors.AppendLine("Error Importing. Details follow : " + ex.StackTrace);
                Logging.LogError(result.Errors.ToString());
            }
            finally
            {
                string msg = $"Finished Importing data for {sTableName}. Imported : {result.Imported}  Skipped {result.Skipped}";
                EventBus.Instance.Publish(new ProgressEvent(msg));
                Logging.LogInfo(msg);
                ConnectorRefreshComplete?.Invoke(this, new ConnectorRefreshCompleteEventArgs(String.IsNullOrEmpty(result.Errors.ToString()), sTableName));
            }

            return result;

        }

        /// <summary>
        /// Composes the WHERE clause for a distinct-value query. The pieces are the table's stored
        /// SQL filter, the attribute filters when requested (optionally leaving out the requesting
        /// column's own filter), the global filter SQL, and the caller's JIT filter. Each piece is
        /// joined by CombineFilter. For example, data filter "A&gt;1", global "B=2" and no JIT
        /// filter give "WHERE (A&gt;1) AND (B=2)". An empty result stays empty, with no keyword.
        /// </summary>
        private string BuildFilter(XToolsAttributes.FilterRequestArguments e)
        {
            string dataSQL = string.Empty;
            string globalSQL = string.Empty;

            if (e.UseDataSourceFilter)
            {
                dataSQL = _datasourceProps.get_SQLFilter(e.SourceTableName);
            }

            if (e.UseOtherAttributeFilters)
            {
                if (e.IgnoreMyOwnFilter)
                {
                    // Leaving out the requesting column's own filter keeps that filter from
                    // narrowing the list of values offered for the same column.
                    dataSQL = BuildAllFilters(e.SourceTableName, e.SourceColumnName, null, dataSQL);
                }
                else
                {
                    // BuildAllFilters also adds the global filter when the table has the global
                    // column, and appends ReportingFilter.
                    dataSQL = BuildAllFilters(e.SourceTableName, null, null, dataSQL);
                }
            }

            // The global SQL is added only when a global definition exists and the caller asked
            // for it.
            if (GlobalProperties.GlobalFilterDefinition != null && e.UseGlobalFilter)
            {
                globalSQL = GlobalProperties.GlobalFilterDefinition.SQL;
            }
            string sFilter = string.Empty;
            sFilter = CombineFilter(sFilter, dataSQL);
            sFilter = CombineFilter(sFilter, globalSQL);
            sFilter = CombineFilter(sFilter, e.JITFilter);

            // The WHERE prefix lets the result drop straight into the {2} slot of GetDistinct's
            // query.
            if (!String.IsNullOrEmpty(sFilter)) sFilter = "WHERE " + sFilter;
            return sFilter;
        }

        /// <summary>
        /// Iterator: nothing runs until the caller enumerates, and the connection stays open until
        /// enumeration ends or the enumerator is disposed. It fills the DISTINCTTEMP table with one
        /// row per value and its count, applies active classification rules to that table, and then
        /// yields its rows. Errors while building the table surface as DataSourceManagerException
        /// on the first MoveNext.
        /// </summary>
        internal IEnumerable<DistinctResult> GetDistinct(XToolsAttributes.cBaseAttribute sender, XToolsAttributes.FilterRequestArguments e)
        {
            // Placeholders: {0} is the column, {1} the table, {2} the WHERE clause from
            // BuildFilter. COUNT on a column skips NULLs, so the NULL group reports a frequency of
            // 0. For example, values [A, A, B, NULL] give (A, 2), (B, 1) and (NULL, 0).
            string sSQL = "SELECT [{0}], COUNT([{0}]) AS Frequency FROM [{1}] {2} GROUP BY [{0}] ";
            string tempTable = "DISTINCTTEMP";

            using (var oCn = new System.Data.SQLite.SQLiteConnection(Connection))
            {
                oCn.Open();

                try
                {


                    // Build a Filter for Global Filter and Datasource Filters
                    string sFilter = BuildFilter(e);

                    // For example, column Site, table T and filter "WHERE (x>1)" give SELECT
                    // [Site], COUNT([Site]) AS Frequency FROM [T] WHERE (x>1) GROUP BY [Site].
                    sSQL = string.Format(sSQL, e.SourceColumnName, e.SourceTableName, sFilter);
                    DataHelper.CreateTable(oCn, tempTable, sSQL, true);

                    // Build any classfications?
                    if (e.ApplyClassifications)
                    {

                        List<string> lstClassificationUPDATEs = new List<string>();
                        // The sender must be a cDisplayAttribute. Any other type throws
                        // InvalidCastException here, which is caught and rethrown below.
                        XToolsAttributes.cDisplayAttribute oDA = (XToolsAttributes.cDisplayAttribute)sender;

                        cDataClassifier oDataReplacer = new cDataClassifier(oDA.DataClassificationRules);
                        oDataReplacer.ColumnName = sender.ColumnName;
                        foreach (cDataClassifier.cClassificationRule oRule in oDataReplacer.GetRules())
                        {
                            if (oRule.Active)
                            {
                                string sUpdateSQL = oRule.ToSQL();
                                if (!string.IsNullOrEmpty(sUpdateSQL))
                                {
                                    // Each active rule's SQL is a format string whose {0} is
                                    // replaced by the column name. It is turned into an UPDATE on
                                    // the temporary table, so classification rewrites values only
                                    // in DISTINCTTEMP, never in the source table.
                                    lstClassificationUPDATEs.Add("UPDATE [" + tempTable + "] SET " + string.Format(sUpdateSQL, oDataReplacer.ColumnName));
                                }
                            }
                        }

                        DataHelper.ApplyClassifications(oCn, lstClassificationUPDATEs);
                    }

                }
                catch (Exception ex)
                {
                    throw new DataSourceManagerException(ex.Message);
                }

                using (var cm = new System.Data.SQLite.SQLiteCommand("SELECT * FROM [" + tempTable + "]", oCn))
                {
                    using (var dr = cm.ExecuteReader())
                    {
                        // Rows are read back without regrouping, so after classification several
                        // rows may carry the same value, each with its own count.
                        while (dr.Read())
                            yield return new DistinctResult() { Data = dr[0], Count = dr.GetInt64(1) };
                    }
                }
            }

        }



        /// <summary>
        /// Passed to AddAttribute as the colour source, giving each new attribute a random colour
        /// from the dataset's selected palette.
        /// </summary>
        private Color GetAttributeColor()
        {
            return PaletteManager.GetRandomColour(GlobalProperties.ColorPalette);
        }


        #region Properties

        /// <summary>
        /// Replaced on every load or create, and the previous instance is disposed at that point.
        /// </summary>
        public ORM.DataContext Context => _ctx;

        public TemplateManagerBase TemplateManager => _templatManager;

        /// <summary>
        /// For example, a file named set.xdb gives "Data Source=set.xdb". With no file set, the
        /// result is just "Data Source=".
        /// </summary>
        private string Connection => "Data Source=" + _filename;


        /// <summary>
        /// True when a non-empty stored password exists and the entered one differs; null and empty
        /// count as equal. For example, stored "abc" with nothing entered is read-only, while
        /// entering "abc" lifts it. Table creation, deletion, clearing, renaming and import all
        /// check this first.
        /// </summary>
        public bool IsReadOnly
        {
            get
            {
                if (GlobalProperties != null)
                    return !String.IsNullOrEmpty(GlobalProperties.Password) && (GlobalProperties.Password ?? "") != (EnteredPassword ?? "");
                else
                    // No properties have been loaded yet
                    return false;
            }
        }


        public string EnteredPassword
        {
            get
            {
                return _enteredPassword;
            }

            set
            {
                _enteredPassword = value;
            }
        }



        public Properties.GlobalProperties GlobalProperties
        {
            get
            {
                return _globalProperties;
            }
        }

        #region Data Source Properties |  Since there are a LOT of properties

        // These define each datasource type and specific extraction conditions for the dataset
        public string DataSourceConnectorType(string sTableName)
        {
            // Setting a connector type makes TableUsesDataConnector true for the table. That puts
            // it in scope for imports, RemoveLinkedData and the empty-table check.
            return _datasourceProps.get_ConnectorType(sTableName);
        }
        public void DataSourceConnectorType(string sTableName, string value)
        {
            _datasourceProps.set_ConnectorType(sTableName, value);
        }

        public string DataSourceConnectorProperties(string sTableName)
        {
            return _datasourceProps.get_ConnectorProperties(sTableName);
        }
        public void DataSourceConnectorProperties(string sTableName, string value)
        {
            _datasourceProps.set_ConnectorProperties(sTableName, value);
        }

        /// <summary>
        /// This filter is stored separately from the SQL filter below and is not used by any
        /// filter-building method here.
        /// </summary>
        public string DataSourceLevelFilter(string sTableName)
        {
            return _datasourceProps.get_DevExFilter(sTableName);
        }

        public void DataSourceLevelFilter(string sTableName, string value)
        {
            _datasourceProps.set_DevExFilter(sTableName, value);
        }


        /// <summary>
        /// The SQL text that BuildFilter and BuildAllFiltersForPlot use as the table's base
        /// condition.
        /// </summary>
        public string get_DataSourceLevelSQLFilter(string sTableName)
        {
            return _datasourceProps.get_SQLFilter(sTableName);
        }


        public void DataSourceLevelSQLFilter(string sTableName, string value)
        {
            _datasourceProps.set_SQLFilter(sTableName, value);
        }

        // When the data itself was last refreshed
        public DateTime LastUpdated(string sTableName)
        {
            // A stored number is read as an OLE Automation date. Anything else is parsed as date
            // text, both in the en-GB culture. A missing or unparseable value leaves dt at 0,
            // which returns the OLE Automation base date rather than throwing. For example, a
            // stored "45000.5" gives noon on day 45000.
            object oDate = _datasourceProps.get_LastUpdated(sTableName);
            double dt = 0;
            try
            {
                // A null value is not numeric, and its ToString call then throws. The empty catch
                // swallows that, giving the base date.
                if (Information.IsNumeric(oDate))
                {
                    // en-GB uses a full stop as the decimal separator, so "45000.5" reads the same
                    // on any machine culture.
                    dt = double.Parse(oDate.ToString(), System.Globalization.CultureInfo.CreateSpecificCulture("en-GB"));
                }
                else
                {
                    dt = DateTime.Parse(oDate.ToString(), System.Globalization.CultureInfo.CreateSpecificCulture("en-GB")).ToOADate();
                }
            }
            catch (Exception)
            {
            }

            return DateTime.FromOADate(dt);
        }
        private void LastUpdated(string sTableName, DateTime value)
        {
            // Written as an OLE Automation number in the same culture the reader uses, so the
            // value parses back on the numeric path.
            _datasourceProps.SetDataSourceProperty(sTableName, "LastUpdated", value.ToOADate().ToString(System.Globalization.CultureInfo.CreateSpecificCulture("en-GB")));
        }


        public bool AutoReload(string sTableName)
        {
            // Read only when timers are created. Changing it has no effect until
            // UpdateAutoReloadTimer runs or the dataset is reloaded.
            return _datasourceProps.get_AutoReload(sTableName);
        }

        public void AutoReload(string sTableName, bool value)
        {
            _datasourceProps.set_AutoReload(sTableName, value);
        }



        public bool KeepDataOnAutoReload(string sTableName)
        {
            // Stored and returned here but not read by this class.
            return _datasourceProps.get_KeepDataOnAutoReload(sTableName);
        }
        public void KeepDataOnAutoReload(string sTableName, bool value)
        {
            _datasourceProps.set_KeepDataOnAutoReload(sTableName, value);
        }

        public TimeSpan AutoReloadInterval(string sTableName)
        {
            // Converted to whole milliseconds for the timer. As with AutoReload, a change applies
            // only after the timer is recreated.
            return _datasourceProps.get_AutoReloadInterval(sTableName);
        }

        public void AutoReloadInterval(string sTableName, TimeSpan value)
        {
            _datasourceProps.set_AutoReloadInterval(sTableName, value);
        }




        public TimeSpan DataValidityPeriod(string sTableName)
        {
            return _datasourceProps.get_DataValidityPeriod(sTableName);
        }

        public void DataValidityPeriod(string sTableName, TimeSpan value)
        {
            _datasourceProps.set_DataValidityPeriod(sTableName, value);
        }

        // getter only
        public string FileSize
        {
            // Goes through Filename, so a temporary ".tmp.xdb" file, whose Filename reads as
            // empty, also reports "No File Loaded".
            get
            {
                if (File.Exists(Filename))
                {
                    var oFileInfo = new FileInfo(Filename);
                    return oFileInfo.Length.AsByteString();
                }
                else
                {
                    return "No File Loaded";
                }
            }
        }


        /// <summary>
        /// Save arbitrary properties relevent to the datasource
        /// </summary>
        /// <param name="sDataSourceName"></param>
        /// <param name="sProp"></param>
        /// <param name="sValue"></param>
        public void SetDataSourceProperty(string sDataSourceName, string sProp, string sValue)
        {
            _datasourceProps.SetDataSourceProperty(sDataSourceName, sProp, sValue);
        }

        /// <summary>
        /// Fetch an arbitrary properties from a table in the dataset.
        /// </summary>
        /// <param name="sDataSourceName">Name of the table</param>
        /// <param name="sProp">Case Sensitive Property name to retrieve</param>
        /// <param name="sDefault">Optional value to retrurn if name not found</param>
        /// <returns></returns>
        public string GetDataSourceProperty(string sDataSourceName, string sProp, string sDefault = null)
        {
            return _datasourceProps.GetDataSourceProperty(sDataSourceName, sProp, sDefault);
        }

        #endregion Data Source Properties

        #endregion Properties

        /// <summary>
        /// Reads the start of the file as text up to the first line break and checks for the SQLite
        /// header text. A missing file returns false. An empty file has no first line, so the test
        /// throws, and CheckDataSetFile reports that as ApplicationException.
        /// </summary>
        protected bool IsSQLiteFile(string sFile)
        {
            bool rs = false;

            if (File.Exists(sFile))
            {
                string sFirstLine;
                using (StreamReader sr = File.OpenText(sFile))
                {
                    sFirstLine = sr.ReadLine();
                }

                if (sFirstLine.StartsWith("SQLite format 3"))
                {
                    rs = true;
                }
            }

            return rs;
        }



        #endregion

        // Connect the named datasource to the dataconnector, this enables refreshing
        public void ConnectDataSource(string sTable, BaseConnector oDataConnector)
        {
            // Stores only the connector's type name and serialized properties. A later import
            // recreates the connector from these two values.
            _datasourceProps.set_ConnectorType(sTable, oDataConnector.TypeName);
            _datasourceProps.set_ConnectorProperties(sTable, oDataConnector.Properties.GetSerializedString());
        }


        public bool TableUsesDataConnector(string sTableName)
        {
            // Any one of the three settings being non-empty is enough; for example, a table with
            // only an original file name counts as connected. The single | evaluates all three
            // lookups every time.
            return (!String.IsNullOrEmpty(_datasourceProps.get_ConnectorType(sTableName)) |
                  !String.IsNullOrEmpty(_datasourceProps.get_OriginalFilename(sTableName)) |
                  !String.IsNullOrEmpty(_datasourceProps.get_OriginalConnection(sTableName)));
        }



        /// <summary>
        /// Joins conditions with AND, wrapping each new one in parentheses. For example, ("",
        /// "A&gt;1") gives "(A&gt;1)", and ("(A&gt;1)", "B=2") gives "(A&gt;1) AND (B=2)". An empty
        /// or null new condition returns the base unchanged, and the base itself is never wrapped.
        /// </summary>
        public static string CombineFilter(string sqlBase, string sqlNew)
        {
            if (!string.IsNullOrEmpty(sqlNew))
            {
                if (!string.IsNullOrEmpty(sqlBase))
                    sqlBase += " AND ";

                sqlBase += $"({sqlNew})";
            }
            return sqlBase;
        }

        public static string BuildFiltersFromList(List<string> lstFilters)
        {
            string sqlFilter = string.Empty;
            // A null list yields an empty string, and null or empty entries are skipped by
            // CombineFilter.
            if (lstFilters != null)
            {
                foreach (string sqlNew in lstFilters)
                    sqlFilter = CombineFilter(sqlFilter, sqlNew);
            }
            return sqlFilter;
        }


        // Build a SQL Where clause using the DataSource Filter as well as all Attribute Filters for any Attribute in the table which is NOT one of the dimensions
        // If no dimensions specified then all columns are included
        //    If additionalFilters are specified then they are also included
        public string BuildAllFiltersForPlot(string sDataSourceName, List<string> lstAdditionalFilters)
        {
            // No attribute is left out, so every attribute filter on the table is included along
            // with the stored SQL filter.
            string sqlDataSourceFilter = _datasourceProps.get_SQLFilter(sDataSourceName);
            return BuildAllFilters(sDataSourceName, null, lstAdditionalFilters, sqlDataSourceFilter);
        }

        /// <summary>
        /// Assembles conditions in this fixed order: data source filter, each attribute's filter,
        /// the global filter (only when the table has the global column), ReportingFilter, then the
        /// additional filters. For example, "A&gt;1", an attribute filter "B=2" and ReportingFilter
        /// "C&lt;3" give "(A&gt;1) AND (B=2) AND (C&lt;3)". Errors are rethrown as
        /// DataSourceManagerException.
        /// </summary>
        private string BuildAllFilters(string sDataSourceName, string sIgnoredAttribute, List<string> lstAdditionalFilters, string sDataSourceFilter)
        {
            string sqlFilter = string.Empty;

            try
            {
                // (dtDATE <= #1/1/2000#) AND (nAge > 30)
                if (!String.IsNullOrEmpty(sDataSourceFilter))
                    sDataSourceFilter = "(" + sDataSourceFilter + ")";

                sqlFilter = sDataSourceFilter;

                //            
                // 1. Get all the Local Datasource "Attribute Specific" Filters
                //    and add them to the Filter
                //
                string s = GetLocalFilter(sDataSourceName, sIgnoredAttribute);
                sqlFilter = CombineFilter(sqlFilter, s);
                //
                // 2. Include the Global Attribute filter, if set and the
                //    selected DataSource contains the attribute 
                // If the Attribute Name is not found in the Data Source then
                // the filter is not included
                //
                if (GlobalProperties.GlobalFilterDefinition != null)
                {

                    // check of the table contains the attribute
                    if (DataSourceContainsColumn(sDataSourceName, GlobalProperties.GlobalFilterColumnName))
                    {
                        // Added only when the cached attributes show the table has the global
                        // filter's column, so tables without that column are not restricted by it.
                        string oGlobalFilter = GlobalProperties.GlobalFilterDefinition.SQL;
                        sqlFilter = CombineFilter(sqlFilter, oGlobalFilter);
                    }
                }
                sqlFilter = CombineFilter(sqlFilter, ReportingFilter);
                //
                // 3. Any extra filters that may have been added at run-time
                //
                if (lstAdditionalFilters != null)
                {
                    // Null or empty extra entries are skipped by CombineFilter.
                    foreach (string extraQuery in lstAdditionalFilters)
                        sqlFilter = CombineFilter(sqlFilter, extraQuery);
                }
            }
            catch (Exception ex)
            {
                throw new DataSourceManagerException(ex.Message);
            }

            return sqlFilter;
        }

        public string GetLocalFilter(string sDataSourceName, string sIgnoredAttribute)
        {
            // Gather filters down to the datasource level
            string sqlFilter = "";

            // Every attribute must be a cDisplayAttribute, or the loop's cast throws. The ignored
            // column is matched by exact, case-sensitive name, and attributes without a filter
            // definition add nothing.
            foreach (XToolsAttributes.cDisplayAttribute oAttrib in Attributes(sDataSourceName).Values)
            {
                // we xcould specify NOT to include any filter which is equal to the sIgnoredAttribute
                if (String.IsNullOrEmpty(sIgnoredAttribute) || (oAttrib.ColumnName ?? "") != (sIgnoredAttribute ?? ""))
                {
                    string s = oAttrib.FilterDefinition?.SQL;
                    sqlFilter = CombineFilter(sqlFilter, s);
                }
            }

            return sqlFilter;
        }


        /// <summary>
        /// The stored version selects which patch steps run, and afterwards the version is set to
        /// latestPatchLevel. The log line appears only when the version changed. A new schema
        /// change needs a new step in InternalPatchDatabase guarded by "&lt; 19" and this value
        /// raised to match. Errors escaping the steps are rethrown as DataSourceManagerException.
        /// </summary>
        private void PatchDatabase()
        {

            int currPatchLevel;
            int latestPatchLevel = 18;

            try
            {
                currPatchLevel = _globalProperties.Version;

                InternalPatchDatabase(currPatchLevel);

                _globalProperties.Version = latestPatchLevel;

                if (currPatchLevel != latestPatchLevel)
                    Logging.LogInfo("Internal Schema was upgraded from Version " + currPatchLevel.ToString() + " to Version " + latestPatchLevel.ToString());
            }
            catch (Exception ex)
            {
                throw new DataSourceManagerException(ex.Message);
            }
        }

        /// <summary>
        /// Steps are cumulative: each block runs when the stored version is below its number. A
        /// file at version 15 runs the steps for 16, 17 and 18, and a new file at a low version
        /// runs them all. Most steps skip tables that do not exist and log errors instead of
        /// throwing, so a failed step does not stop later ones.
        /// </summary>
        private void InternalPatchDatabase(int iCurrentVersion)
        {
            // AT version 2 remove the  __TRENDS table - the field are stored as a string
            // not very easy to migrate to Schema version 3
            if (iCurrentVersion < 2)
            {
                // Goes through DeleteDataTable, so it is subject to the IsReadOnly check and also
                // clears that table's cached attributes.
                DeleteDataTable("__TRENDS", false);
            }

            if (iCurrentVersion < 3)
            {
                if (ContainsDataTable("__TEMPLATE"))
                {
                    try
                    {
                        // SQLite cannot add a column that already exists; such an error is logged
                        // and the load continues.
                        _dbHelper.RunSQL("ALTER TABLE __TEMPLATE ADD COLUMN [Use3D] BOOLEAN NULL");
                    }
                    catch (Exception ex)
                    {
                        Logging.LogError(ex.ToString());
                    }
                }
            }

            if (iCurrentVersion < 4)
            {
                if (ContainsDataTable("__TRENDS"))
                {
                    try
                    {
                        _dbHelper.RunSQL("ALTER TABLE __TRENDS ADD COLUMN [Smoothing] BOOLEAN NULL");
                    }
                    catch (Exception ex)
                    {
                        Logging.LogError(ex.ToString());
                    }
                }
            }

            if (iCurrentVersion < 5)
            {
                if (ContainsDataTable("__GLOBETEMPLATE"))
                {
                    try
                    {
                        _dbHelper.RunSQL("ALTER TABLE __GLOBETEMPLATE ADD COLUMN [Info] TEXT NULL");
                    }
                    catch (Exception ex)
                    {
                        Logging.LogError(ex.ToString());
                    }
                }
            }

            if (iCurrentVersion < 6)
            {
                if (ContainsDataTable("__GLOBETEMPLATE"))
                {
                    try
                    {
                        _dbHelper.RunSQL("ALTER TABLE __GLOBETEMPLATE ADD COLUMN [ImageFilename] TEXT NULL");
                    }
                    catch (Exception ex)
                    {
                        Logging.LogError(ex.ToString());
                    }
                }
            }

            if (iCurrentVersion < 7)
            {
                if (ContainsDataTable("__TEMPLATE"))
                {
                    try
                    {
                        // These statements share one try, so the first failure skips the remaining
                        // columns of this step.
                        _dbHelper.RunSQL("ALTER TABLE __TEMPLATE ADD COLUMN [CustomXMinMax] BOOLEAN NULL");
                        _dbHelper.RunSQL("ALTER TABLE __TEMPLATE ADD COLUMN [CustomYMinMax] BOOLEAN NULL");
                        _dbHelper.RunSQL("ALTER TABLE __TEMPLATE ADD COLUMN [CustomXMax] DOUBLE NULL");
                        _dbHelper.RunSQL("ALTER TABLE __TEMPLATE ADD COLUMN [CustomXMin] DOUBLE NULL");
                        _dbHelper.RunSQL("ALTER TABLE __TEMPLATE ADD COLUMN [CustomYMax] DOUBLE NULL");
                        _dbHelper.RunSQL("ALTER TABLE __TEMPLATE ADD COLUMN [CustomYMin] DOUBLE NULL");
                        _dbHelper.RunSQL("ALTER TABLE __TEMPLATE ADD COLUMN [CustomXAxisTitle] TEXT NULL");
                        _dbHelper.RunSQL("ALTER TABLE __TEMPLATE ADD COLUMN [CustomYAxisTitle] TEXT NULL");


                    }
                    catch (Exception ex)
                    {
                        Logging.LogError(ex.ToString());
                    }
                }
            }

            if (iCurrentVersion < 8)
            {
                if (ContainsDataTable("__GLOBETEMPLATE"))
                {
                    try
                    {
                        _dbHelper.RunSQL("ALTER TABLE __GLOBETEMPLATE ADD COLUMN [ZoomLevel] STRING NULL");
                        _dbHelper.RunSQL("ALTER TABLE __GLOBETEMPLATE ADD COLUMN [SizeLevel] STRING NULL");
                    }
                    catch (Exception ex)
                    {
                        Logging.LogError(ex.ToString());
                    }
                }
            }

            if (iCurrentVersion < 9)
            {
                if (ContainsDataTable("__TEMPLATE"))
                {
                    try
                    {
                        _dbHelper.RunSQL("ALTER TABLE __TEMPLATE ADD COLUMN [CustomTitle] TEXT NULL");
                    }
                    catch (Exception ex)
                    {
                        Logging.LogError(ex.ToString());
                    }
                }
            }

            if (iCurrentVersion < 10)
            {
                if (ContainsDataTable("__GLOBETEMPLATE"))
                {
                    try
                    {
                        _dbHelper.RunSQL("ALTER TABLE __GLOBETEMPLATE ADD COLUMN [MapTitle] STRING NULL");
                    }
                    catch (Exception ex)
                    {
                        Logging.LogError(ex.ToString());
                    }
                }
            }

            if (iCurrentVersion < 11)
            {
                if (ContainsDataTable("__GLOBETEMPLATE"))
                {
                    try
                    {
                        _dbHelper.RunSQL("ALTER TABLE __GLOBETEMPLATE ADD COLUMN [MapReplay] STRING NULL");
                    }
                    catch (Exception ex)
                    {
                        Logging.LogError(ex.ToString());
                    }
                }
            }

            if (iCurrentVersion < 12)
            {
                if (ContainsDataTable("__GLOBETEMPLATE"))
                {
                    try
                    {
                        _dbHelper.RunSQL("ALTER TABLE __GLOBETEMPLATE ADD COLUMN [TitleSize] STRING NULL");
                    }
                    catch (Exception ex)
                    {
                        Logging.LogError(ex.ToString());
                    }
                }
            }

            if (iCurrentVersion < 13)
            {
                if (ContainsDataTable("__TRENDS"))
                {
                    try
                    {
                        _dbHelper.RunSQL("ALTER TABLE __TRENDS ADD COLUMN [Parameter1] INTEGER NULL");
                        _dbHelper.RunSQL("ALTER TABLE __TRENDS ADD COLUMN [Parameter2] INTEGER NULL");
                        _dbHelper.RunSQL("ALTER TABLE __TRENDS ADD COLUMN [UseChavernetLimits] BOOLEAN NULL");
                    }
                    catch (Exception ex)
                    {
                        Logging.LogError(ex.ToString());
                    }
                }
            }

            if (iCurrentVersion < 14)
            {
                if (ContainsDataTable("__TRENDS"))
                {
                    try
                    {
                        _dbHelper.RunSQL("ALTER TABLE __TRENDS ADD COLUMN [UseLogDomain] INTEGER NULL");
                    }
                    catch (Exception ex)
                    {
                        Logging.LogError(ex.ToString());
                    }
                }
            }

            if (iCurrentVersion < 15)
            {
                if (ContainsDataTable("__TRENDS"))
                {
                    try
                    {
                        _dbHelper.RunSQL("ALTER TABLE __TRENDS ADD COLUMN [Alignment] INTEGER NULL");
                    }
                    catch (Exception ex)
                    {
                        Logging.LogError(ex.ToString());
                    }
                }
            }

            if (iCurrentVersion < 16)
            {
                if (ContainsDataTable("__GLOBALTEMPLATES"))
                {
                    try
                    {
                        _dbHelper.RunSQL("ALTER TABLE __GLOBALTEMPLATES ADD COLUMN [MappedXpressObject] TEXT NULL");
                    }
                    catch (Exception ex)
                    {
                        Logging.LogError(ex.ToString());
                    }
                }
            }

            if (iCurrentVersion < 17)
            {
                if (ContainsDataTable("__GLOBALTEMPLATES"))
                {
                    try
                    {
                        _dbHelper.RunSQL("ALTER TABLE __GLOBALTEMPLATES ADD COLUMN [XpressMappedObject] TEXT NULL", true);
                        _dbHelper.RunSQL("ALTER TABLE __GLOBALTEMPLATES ADD COLUMN [XpressReportFile] TEXT NULL", true);
                    }
                    catch (Exception ex)
                    {
                        Logging.LogError(ex.ToString());
                    }
                }
            }

            if (iCurrentVersion < 18)
            {
                // SQLITE does not really support the TEXT type for a Primary Key, so we need to change it
                if (ContainsDataTable("__GLOBALTEMPLATES"))
                {
                    // Tracks whether the original table has been moved aside, which decides
                    // whether the catch below must put it back.
                    bool bRenamed = false;
                    try
                    {
                        // Rename __GLOBALTEMPLATES table to __REPLACE
                        string sql = "ALTER TABLE __GLOBALTEMPLATES RENAME TO ___REPLACE";
                        _dbHelper.RunSQL(sql);
                        bRenamed = true;

                        // Create new  __GLOBALTEMPLATES schema
                        sql = "CREATE TABLE [__GLOBALTEMPLATES] ( ";
                        sql += " [UniqueId] TEXT  NOT NULL, ";
                        sql += " [GroupName] TEXT  NOT NULL, ";
                        sql += " [TemplateName] TEXT  NOT NULL, ";
                        sql += " [DataSourceName] TEXT  NOT NULL, ";
                        sql += " [ShortDescription] TEXT, ";
                        sql += " [LongDescription] TEXT, ";
                        sql += " [ScreenShot] TEXT  NULL, ";
                        sql += " [UserData] BLOB  NULL, ";
                        sql += " [PluginId] TEXT  NOT NULL, ";
                        sql += " [CreatedBy] TEXT  NULL, ";
                        sql += " [CreationDate] DATE  NULL, ";
                        sql += " [ModifiedBy] TEXT  NULL, ";
                        sql += " [ModificationDate] DATE  NULL, ";
                        sql += " [XMLTemplateDefinition] TEXT  NULL, ";
                        sql += " [XpressMappedObject] TEXT  NULL, ";
                        sql += " [XpressReportFile] TEXT  NULL, ";
                        sql += " PRIMARY KEY ([UniqueId]) )";
                        _dbHelper.RunSQL(sql);

                        // Populate new table
                        using (var oCn = new System.Data.SQLite.SQLiteConnection(Connection))
                        {
                            oCn.Open();
                            using (var cm = new System.Data.SQLite.SQLiteCommand("SELECT * FROM ___REPLACE", oCn))
                            {
                                // Old rows are read by column name, so a column missing from the
                                // old table throws, and the catch below restores the original
                                // table.
                                var dr = cm.ExecuteReader();

                                sql = @"INSERT INTO [__GLOBALTEMPLATES] VALUES (";
                                sql += @"@1, @2, @3, @4, @5, @6, @7, @8, @9, @10, @11, @12, @13, @14, @15, @16)";

                                using (var cm2 = new System.Data.SQLite.SQLiteCommand(sql, oCn))
                                {
                                    while (dr.Read())
                                    {

                                        cm2.Parameters.Clear();
                                        // Every copied row receives a new GUID in braces; the old
                                        // UniqueId value is not carried over.
                                        cm2.Parameters.AddWithValue("@1", "{" + System.Guid.NewGuid().ToString() + "}");
                                        cm2.Parameters.AddWithValue("@2", dr["GroupName"]);
                                        cm2.Parameters.AddWithValue("@3", dr["TemplateName"]);
                                        cm2.Parameters.AddWithValue("@4", dr["DataSourceName"]);
                                        cm2.Parameters.AddWithValue("@5", dr["ShortDescription"]);
                                        cm2.Parameters.AddWithValue("@6", dr["LongDescription"]);
                                        cm2.Parameters.AddWithValue("@7", dr["ScreenShot"]);
                                        cm2.Parameters.AddWithValue("@8", dr["UserData"]);
                                        cm2.Parameters.AddWithValue("@9", dr["PluginId"]);
                                        cm2.Parameters.AddWithValue("@10", dr["CreatedBy"]);
                                        cm2.Parameters.AddWithValue("@11", dr["CreationDate"]);
                                        cm2.Parameters.AddWithValue("@12", dr["ModifiedBy"]);
                                        cm2.Parameters.AddWithValue("@13", dr["ModificationDate"]);
                                        cm2.Parameters.AddWithValue("@14", dr["XMLTemplateDefinition"]);
                                        cm2.Parameters.AddWithValue("@15", dr["XpressMappedObject"]);
                                        cm2.Parameters.AddWithValue("@16", dr["XpressReportFile"]);
                                        cm2.ExecuteNonQuery();
                                    }
                                }
                                dr.Close();
                            }
                        }

                        // Drop replacement table
                        sql = "DROP TABLE ___REPLACE";
                        _dbHelper.RunSQL(sql);

                    }
                    catch (Exception ex)
                    {
                        Logging.LogError(ex.ToString());
                        // restore the original table, whole
                        if (bRenamed)
                        {
                            // Drops the partly filled new table and renames the saved copy back,
                            // returning __GLOBALTEMPLATES to its state before this step.
                            _dbHelper.DropDataTable("__GLOBALTEMPLATES");
                            _dbHelper.RenameTable("___REPLACE", "__GLOBALTEMPLATES");
                        }
                    }
                }
            }

        }
        #endregion

        #region Data Methods

        public bool CreateDataTable(string sNewTableName, ref string sErrs)
        {

            System.Data.SQLite.SQLiteCommand oCmd;
            string sSQL;
            bool rs = false;

            // Thrown before the try, so it reaches the caller directly. An invalid name returns
            // false with the reason in sErrs.
            if (IsReadOnly) throw new DataSourceManagerException("The DataSet is marked ReadOnly, new Data Sources cannot be added.");

            try
            {
                if (TableNameIsValid(sNewTableName, ref sErrs))
                {
                    //  remove existing Data Source
                    DeleteDataTable(sNewTableName, false);

                    // create a valid empty table
                    sSQL = $"CREATE TABLE [{sNewTableName}] (Loading INTEGER)";

                    using (var cn = new System.Data.SQLite.SQLiteConnection(Connection))
                    {
                        oCmd = new System.Data.SQLite.SQLiteCommand(sSQL, cn);

                        cn.Open();

                        oCmd.ExecuteNonQuery();

                        rs = true;
                    }
                }
            }
            catch (Exception ex)
            {
                throw new DataSourceManagerException(ex.Message);
            }

            return rs;
        }

        //Create the table columns based on the provided column headers
        public void CreateDbDataTable(List<ColumnDefinition> headers, string sNewTableName, bool bKeepExistingData)
        {
            // Builds a table from connector column definitions. Without bKeepExistingData, any
            // existing table is dropped and recreated. With it, the old table is renamed to
            // "xtmp_" plus the name, the new table gets the union of old and new columns (old
            // first), the old rows are copied back, and the temporary table is dropped. On error
            // the original table is restored and the exception is rethrown as
            // DataSourceManagerException.
            string sSQL;
            string tempTableName = "xtmp_" + sNewTableName;
            List<(string Name, Type Type)> lstNewSchema = null;
            List<(string Name, Type Type)> lstExistSchema = new List<(string Name, Type Type)>();

            try
            {

                using (var cn = new System.Data.SQLite.SQLiteConnection(Connection))
                {
                    // Remove existing "Native Data Source"
                    if (ContainsDataTable(sNewTableName))
                    {
                        // We may need to keep existing columns
                        if (bKeepExistingData)
                        {
                            // Rename the existing table as a temp table
                            _dbHelper.DropDataTable(tempTableName);

                            // If the rename reports failure, lstExistSchema stays empty. Then no
                            // rows are copied back, and neither the catch nor the finally touches
                            // the temporary table.
                            if (_dbHelper.RenameTable(sNewTableName, tempTableName))
                            {
                                lstExistSchema = _dbHelper.GetDataTableSchema(tempTableName);
                            }
                        }
                        else
                        {
                            lstExistSchema = new List<(string Name, Type Type)>();
                            _dbHelper.DropDataTable(sNewTableName);
                        }
                    }

                    lstNewSchema = headers.Select(x => (x.ColumnName, x.DataType)).ToList();

                    // combine existing and new schema, in the event the connector modified the columns returned
                    List<(string Name, Type Type)> lstCombinedSchema = lstExistSchema.Union(lstNewSchema, new ColumnEqualityMerger()).ToList();

                    // Union keeps the first occurrence and lists old columns before new ones. For
                    // example, old [A, B] and new [B, C] give [A, B, C] when ColumnEqualityMerger
                    // treats the two B entries as equal.
                    sSQL = DataHelper.DataTableSQLCreate(lstCombinedSchema, sNewTableName);

                    using (var cm = new System.Data.SQLite.SQLiteCommand(sSQL, cn))
                    {
                        // Only this command uses the local connection. The drop, rename and schema
                        // calls above go through _dbHelper.
                        cn.Open();
                        cm.ExecuteNonQuery();
                    }

                    // copy any existing data from the temporary table
                    if (bKeepExistingData && lstExistSchema.Any())
                    {
                        // Copies exactly the old table's columns, so new columns hold NULL in the
                        // rows carried over.
                        string cols = String.Join(",", lstExistSchema.Select(c => $"[{c.Name}]").AsCommaSeparated());
                        sSQL = $"INSERT INTO [{sNewTableName}] ({cols}) SELECT {cols} FROM [{tempTableName}]";
                        _dbHelper.RunSQL(sSQL);
                    }

                }
            }

            catch (Exception e)
            {
                // rename orig table
                if (lstExistSchema.Any())
                {
                    // Restores the original data by discarding the new table and renaming the
                    // saved copy back.
                    _dbHelper.DropDataTable(sNewTableName);
                    _dbHelper.RenameTable(tempTableName, sNewTableName);
                }
                throw new DataSourceManagerException(e.Message);
            }

            finally
            {
                //remove temp table
                if (lstExistSchema.Any())
                    _dbHelper.DropDataTable(tempTableName);
            }

        }

        //Create the table columns based on the provided column headers
        public void CreateDbDataTable(System.Data.DataTable dtTable, string sNewTableName, bool bKeepExistingData)
        {
            // Same rebuild as the overload above, but the schema comes from a DataTable. Only
            // columns present in both the old and new tables are copied back.
            string sSQL;
            string tempTableName = "xtmp_" + sNewTableName;
            List<string> newCols = null;
            List<string> existCols = null;

            try
            {

                using (var cn = new System.Data.SQLite.SQLiteConnection(Connection))
                {
                    // Remove existing "Native Data Source"
                    if (ContainsDataTable(sNewTableName))
                    {
                        // We may need to keep existing columns
                        if (bKeepExistingData)
                        {
                            // Rename the existing table as a temp table
                            _dbHelper.DropDataTable(tempTableName);

                            if (_dbHelper.RenameTable(sNewTableName, tempTableName))
                            {
                                var lstTempTableSchema = _dbHelper.GetDataTableSchema(tempTableName);
                                existCols = lstTempTableSchema.Select(x => x.Name).ToList();
                            }
                        }
                        else
                        {
                            _dbHelper.DropDataTable(sNewTableName);
                        }
                    }

                    sSQL = DataHelper.DataTableSQLCreate(dtTable, sNewTableName);

                    using (var cm = new System.Data.SQLite.SQLiteCommand(sSQL, cn))
                    {
                        cn.Open();
                        cm.ExecuteNonQuery();

                        // get the schema names after creation
                        List<(string Name, Type Type)> lst = _dbHelper.GetDataTableSchema(sNewTableName);
                        // Names are read back from the created table, so the intersection below
                        // compares the names as SQLite stored them.
                        newCols = lst.Select(x => x.Name).ToList();
                    }

                    // copy any existing data from the temporary table
                    if (existCols != null)
                    {
                        // Intersect keeps the new table's column order and compares names exactly.
                        // For example, new [A, C] and old [A, B] copy only [A].
                        string cols = String.Join(",", newCols.Intersect(existCols).Select(c => $"[{c}]").AsCommaSeparated());
                        sSQL = $"INSERT INTO [{sNewTableName}] ({cols}) SELECT {cols} FROM [{tempTableName}]";
                        _dbHelper.RunSQL(sSQL);
                    }

                }
            }

            catch (Exception e)
            {
                // rename orig table
                if (existCols != null)
                {
                    _dbHelper.DropDataTable(sNewTableName);
                    _dbHelper.RenameTable(tempTableName, sNewTableName);
                }
                throw new DataSourceManagerException(e.Message);
            }

            finally
            {
                //remove temp table
                if (existCols != null)
                    _dbHelper.DropDataTable(tempTableName);
            }

        }
        public bool ContainsDataTable(string sTableName)
        {
            // Delegates to the data helper, which works through the shared context on the current
            // file.
            return _dbHelper.ContainsDataTable(sTableName);
        }

        // If Permissions are not set to allow deleting then this could cause problems
        // eg. Database is read-only, or attached to another process, sets bKeepProperties - reset the
        // proprties for the table but do not delete the datatable
        public void DeleteDataTable(string sTableName, bool bKeepProperties)
        {

            // The read-only check comes before the try, so it reaches the caller unwrapped. A
            // table that does not exist is left alone, including its cached attributes.
            if (IsReadOnly) throw new DataSourceManagerException("The DataSet is marked ReadOnly, Data Sources cannot be removed.");

            try
            {
                using (var oCn = new System.Data.SQLite.SQLiteConnection(Connection))
                {

                    if (ContainsDataTable(sTableName))
                    {
                        // After the drop, the table's properties are reset unless bKeepProperties
                        // is set. The table's attributes are always cleared and removed from the
                        // attribute dictionary.
                        _dbHelper.DropDataTable(sTableName);

                        if (!bKeepProperties)
                            _dbHelper.ResetDataTable(sTableName);

                        // Remove existing column properties associated with the table
                        _attrMan.ClearAttributes(sTableName);

                        // Remove the Table from the list
                        _attrMan.TableAttributes.Remove(sTableName);


                    }
                }
            }
            catch (Exception ex)
            {
                throw new DataSourceManagerException(ex.Message);
            }


        }





        public void ClearDataTable(string sTableName)
        {
            // Removes the rows but keeps the table, so connector-backed tables can be re-imported
            // later.
            if (IsReadOnly) throw new DataSourceManagerException("The DataSet is marked ReadOnly, Data Sources cannot be modified.");

            _dbHelper.ClearDataTable(sTableName);
        }

        public bool RenameDataSource(string sTableName, string sNewTableName, ref string sErrs)
        {

            bool rs = false;

            // The read-only check throws to the caller. Any other failure, including an invalid
            // name, returns false with the reason in sErrs.
            if (IsReadOnly) throw new DataSourceManagerException("The DataSet is marked ReadOnly, Data Sources cannot be renamed.");

            try
            {
                if (TableNameIsValid(sNewTableName, ref sErrs))
                {

                    using (ORM.DataContext ctx = ORM.DataContext.CreateFromConnection(Connection))
                    {

                        var cm = ctx.Connection.CreateCommand();

                        cm.CommandText = $"ALTER TABLE [{sTableName}] RENAME TO [{sNewTableName}]";
                        cm.ExecuteNonQuery();

                        // Remap any User Properties
                        ctx.Columnproperties.Where(x => x.Tablename == sTableName)
                            .Set(x => x.Tablename, sNewTableName).Update();

                        // Besides the table itself, the saved column properties and the data
                        // source properties are moved to the new name, so connector settings,
                        // filters and timer settings stay attached.
                        ctx.Properties.Where(x => x.Datasourcename == sTableName)
                            .Set(x => x.Datasourcename, sNewTableName).Update();

                        // Change the Table name in the DataTableSchemas
                        _attrMan.RenameInAttributes(sTableName, sNewTableName);


                    }

                    // Update any Auto Refresh Timers
                    UpdateAutoReloadTimer(sTableName, sNewTableName);

                    // The timer is replaced because the old one's tick handler captured the old
                    // name and would keep raising DoAutoReload with it.
                    rs = true;

                }

            }
            catch (Exception ex)
            {
                sErrs = ex.Message;
            }

            return rs;
        }

        public void ResetDataTable(string sTableName)
        {
            // Thrown directly to the caller when the dataset is read-only.
            if (IsReadOnly) throw new DataSourceManagerException("The DataSet is marked ReadOnly, Data Sources cannot be removed.");

            {

                // create a valid empty table
                _dbHelper.ResetDataTable(sTableName);

            }
        }

        // returns FALSE if the name is not valid
        // a logical reason is supplied in the by reference variable
        public bool TableNameIsValid(string sTableName, ref string sReason)
        {
            // Three checks in order: the name is present, it contains none of [ ] . ' " ? &, and
            // no table with that name exists. For example, "Sales.Q1" is rejected for its full
            // stop. The reason text explains the first check that failed.
            sReason = "";

            // Check that the desired table name is valid (not used)
            if (String.IsNullOrEmpty(sTableName))
            {
                sReason = "A name was not provided. Please provide a valid name.";
            }
            else if (sTableName.Contains('[') | sTableName.Contains(']') | sTableName.Contains('.') | sTableName.Contains('\'') | sTableName.Contains('\"') | sTableName.Contains('?') | sTableName.Contains('&'))
            {
                sReason = "The name (" + sTableName + ") specified could not be accepted. Please check the name does not contain the following characters [].\'\"?& .";
            }
            else if (ContainsDataTable(sTableName))
            {
                sReason = "The name (" + sTableName + ") specified already exists, please choose a name that does not already exist.";
            }

            // The name is valid exactly when no reason was set.
            return String.IsNullOrEmpty(sReason);

        }


        private void GenerateAutoReloadTimers()
        {
            // clear out timers
            if (_reloadTimers != null)
            {
                // Old timers are stopped and disposed before the dictionary is replaced, so they
                // raise no further reload events.
                foreach (Timer timer in _reloadTimers.Values)
                {
                    timer.Enabled = false;
                    timer.Dispose();
                }
            }

            _reloadTimers = new Dictionary<string, Timer>();

            // A timer is created only for non-special tables whose AutoReload setting is on.
            foreach (string sAddInName in DataSources())
            {
                CreateAutoReloadTimer(sAddInName);


            }
        }

        private void CreateAutoReloadTimer(string sDataSourceName)
        {

            // create only if the autoreload property is set
            if (AutoReload(sDataSourceName))
            {
                // Add throws on a duplicate key. The callers avoid this by starting from a new
                // dictionary or by removing the old entry first.
                _reloadTimers.Add(sDataSourceName, new Timer());
                // The interval is rounded to whole milliseconds; for example, 90 seconds gives
                // 90000. A Windows Forms timer rejects an interval below 1, so a zero interval
                // throws here.
                _reloadTimers[sDataSourceName].Interval = (int)Math.Round(AutoReloadInterval(sDataSourceName).TotalMilliseconds);
                _reloadTimers[sDataSourceName].Enabled = true;
                // The handler captures this table name, so a timer keeps reporting the name it was
                // created under until it is replaced.
                _reloadTimers[sDataSourceName].Tick += (s, e) => { DoAutoReload?.Invoke(this, new DoAutoReloadEventArgs(sDataSourceName)); };

            }
        }

        private void UpdateAutoReloadTimer(string sDataSourceName, string sNewDataSourceName)
        {
            // Missing? If no timers had been created.
            if (_reloadTimers == null) _reloadTimers = new Dictionary<string, Timer>();

            // Destroy existing timer
            if (_reloadTimers.ContainsKey(sDataSourceName))
            {

                // Stops the timer before disposing it so no further tick arrives.
                _reloadTimers[sDataSourceName].Enabled = false;
                _reloadTimers[sDataSourceName].Dispose();
                _reloadTimers.Remove(sDataSourceName);
            }
            // Create a new Auto Reload Timer
            CreateAutoReloadTimer(sNewDataSourceName);
        }

        public void UpdateAutoReloadTimer(string sDataSourceName)
        {
            // Recreates the timer from the table's current AutoReload and interval settings, so
            // call it after changing either one.
            UpdateAutoReloadTimer(sDataSourceName, sDataSourceName);
        }

        protected async Task InternalRefreshDataAsync(List<string> lstRefreshParams)
        {
            // Holds only the most recent table's result. After the loop, its being non-null shows
            // that at least one table was processed.
            RefreshTableResult result = null;
            Dictionary<string, string> dicErrors = new Dictionary<string, string>();

            try
            {

                EventBus.Instance.Publish(new ProgressEvent("Refreshing Data..."));

                // Refresh only the Tables indicated in the list
                if (lstRefreshParams != null)
                {
                    // Tables are imported one after another, never in parallel. The same name
                    // listed twice is imported twice.
                    foreach (string sTableName in lstRefreshParams)
                    {
                        result = await InternalRefreshDBConnectedTableAsync(sTableName);
                        // Only failed tables are recorded. If a failed table appears twice in the
                        // list, Add throws on the duplicate key, and the outer catch ends the
                        // batch there.
                        if (!result.Success) dicErrors.Add(sTableName, result.Errors.ToString());
                    }
                }
            }
            catch (Exception ex)
            {
                // some unhandled error
                ExceptionHelper.HandleError(ex);
            }
            finally
            {
                // Fire AllConnector refresh complete event with list of who works and didn't
                bool bSuccess = result != null && dicErrors.Values.All(string.IsNullOrEmpty);
                // Success requires at least one processed table and no recorded error text. For
                // example, three tables where the second fails with "x" give {T2: "x"} and false.
                AllConnectorsRefreshCompleteEventArgs oArgs = new AllConnectorsRefreshCompleteEventArgs(bSuccess, dicErrors);
                oArgs.Success = bSuccess;
                oArgs.Errors = dicErrors;
                AllConnectorRefreshComplete?.Invoke(this, oArgs);
                EventBus.Instance.Publish(new ProgressEvent("Complete"));
            }
        }

        #endregion

    }
}
