/*
 * Shows one data source in a read-only grid fed by a virtual server-mode source. ApplyDataSource
 * builds the columns, sets the row type, binds the source and refreshes it, after which the source
 * asks the handlers below for rows on worker tasks. OnConfigurationChanged turns the grid's filter
 * and sort into SQLite where and order-by text, stores them with the total row count, and returns
 * the first batch. OnMoreRows reuses those stored clauses to page on from the current row count.
 * ApplyDataSource must run before any row request, because every handler uses the viewing manager
 * it creates.
 */
using System;
using System.Data;
using System.Linq;
using DevExpress.Data;
using Melvevan.Libraries.VelviTia.Extensions;
using SOLVEREX.Controls.DevExpressExtensions;
using SOLVEREX.Controls.DevExpressExtensions.Grid;
using SOLVEREX.Libraries.GenXConnectors;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources;
using Newtonsoft.Json;
using Formatting = Newtonsoft.Json.Formatting;

namespace SOLVEREX.Libraries.PlotAnythingCommon.UI
{
    public partial class frmEditData
    {

        /// <summary>
        /// Carries the data source name, the filter as SQLite where text, and the filter control's
        /// own filter string.
        /// </summary>
        public delegate void ApplyFilterEventHandler(object sender, string dataSourceName, string sqlFilter, string dxFilter);
        public event ApplyFilterEventHandler ApplyFilter;
        /// <summary>
        /// Null until ApplyDataSource runs, so a row or unique-value request made before that call
        /// would fail.
        /// </summary>
        ViewingDataManager _viewingDataManager;
        Type _rowType;
        DataSourceManager _dataManager;

        string _dataSourceName;

        /// <summary>
        /// Written by OnConfigurationChanged on a worker task and read by OnMoreRows, so paging
        /// always follows the latest filter and sort.
        /// </summary>
        string _whereClause;
        string _orderByClause;
        bool _isDemo = false;
        /// <summary>
        /// Rows per request; a shorter batch tells the source there is nothing more. With 450
        /// matching rows the batches are 200, 200 and 50, and only the last reports no more rows.
        /// </summary>
        int _batchSize = 200;
        /// <summary>
        /// Total for the current where clause, shown as the second number in the record-count
        /// caption.
        /// </summary>
        long _rowCount = 0;

        SQLiteWhereGenerator _sqliteGenerator;

        readonly VirtualServerModeSource _virtualServerModeSource;

        public frmEditData()
        {
            InitializeComponent();
            grvResults.ApplyDefaultOptions();
            grvResults.OptionsCustomization.AllowSort = true;
            _virtualServerModeSource = new VirtualServerModeSource();
            _virtualServerModeSource.ConfigurationChanged += OnConfigurationChanged;
            _virtualServerModeSource.MoreRows += OnMoreRows;
            _virtualServerModeSource.GetUniqueValues += OnGetUniqueValues;
            _sqliteGenerator = new SQLiteWhereGenerator();
        }

        private void OnGetUniqueValues(object sender, VirtualServerModeGetUniqueValuesEventArgs e)
        {
            // Fills the grid's filter value lists on a worker task, passing an empty string as the
            // second argument.
            e.UniqueValuesTask = System.Threading.Tasks.Task.Factory.StartNew(() =>
                {
                    return _viewingDataManager.GetUniqueValues(e.ValuesPropertyName, "").ToArray();
                },
                e.CancellationToken);
        }

        private void OnMoreRows(object sender, VirtualServerModeRowsEventArgs e)
        {
            e.RowsTask = System.Threading.Tasks.Task.Factory
                .StartNew(
                    () =>
                    {
                        var batch = _viewingDataManager.BuildViewingData(_orderByClause, _whereClause,
                            e.CurrentRowCount, _batchSize);
                        // More rows are reported only for a full batch, so a total that is an
                        // exact multiple of the batch size costs one extra request that returns
                        // zero rows.
                        return new VirtualServerModeRowsTaskResult(batch, batch.Count == _batchSize, null);
                    }, e.CancellationToken);
        }

        private void OnConfigurationChanged(object sender, VirtualServerModeRowsEventArgs e)
        {
            e.RowsTask = System.Threading.Tasks.Task.Factory.StartNew(() =>
                {
                    _whereClause = _sqliteGenerator.Process(e.ConfigurationInfo.Filter);
                    _orderByClause = "";
                    // A null or empty SortInfo leaves the order-by empty. Two sorts, Name
                    // descending and Id ascending, become "Name DESC" and "Id ASC", joined by
                    // AsCommaSeparated.
                    if (e.ConfigurationInfo.SortInfo is { Length: > 0 })
                    {
                        _orderByClause = e.ConfigurationInfo.SortInfo.Select(x =>
                                $@"[{x.SortPropertyName}] {(x.IsDesc ? "DESC" : "ASC")}")
                            .AsCommaSeparated();
                    }

                    // Counted with the same where clause before the first batch, so the caption
                    // total matches the filtered rows.
                    _rowCount = _viewingDataManager.TotalRows(_whereClause);
                    // The current row count is the offset into the ordered, filtered rows.
                    var batch = _viewingDataManager.BuildViewingData(_orderByClause, _whereClause, e.CurrentRowCount,
                        _batchSize);
                    return new VirtualServerModeRowsTaskResult(batch, batch.Count == _batchSize, null);
                },
                e.CancellationToken);
        }

        public bool DemoMode
        {
            get => _isDemo;
            set => _isDemo = value;
        }

        public string DataSourceName => _dataSourceName;

        public void ApplyDataSource(DataSourceManager oDataMan, string sTableName)
        {
            try
            {
                // Unbinds and clears before rebinding. The designer turns AutoPopulateColumns off,
                // so the loop below is the only source of columns.
                grdResults.DataSource = null;
                grvResults.Columns.Clear();

                _dataManager = oDataMan;
                _dataSourceName = sTableName;

                _viewingDataManager = new ViewingDataManager(_dataManager, _dataSourceName);

                var sDSLevelFilter = oDataMan.DataSourceLevelFilter(sTableName);
                // The data-source-level filter becomes the grid's active filter and so reaches
                // OnConfigurationChanged as part of the configuration.
                if (!string.IsNullOrEmpty(sDSLevelFilter)) grvResults.ActiveFilterString = sDSLevelFilter;

                var columns = _viewingDataManager.BuildViewingColumns("");

                foreach (var row in columns)
                {
                    var gridCol = new DevExpress.XtraGrid.Columns.GridColumn();
                    gridCol.FieldName = row.ColumnName;
                    gridCol.Caption = row.Caption;
                    gridCol.Name = row.ColumnName;
                    gridCol.Visible = true;
                    // DateTime columns get a fixed day-first display format; other types keep the
                    // grid default.
                    if (row.DataType == typeof(DateTime))
                    {
                        gridCol.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime;
                        gridCol.DisplayFormat.FormatString = "dd/MM/yyyy HH:mm:ss";
                    }

                    grvResults.Columns.Add(gridCol);
                }

                _rowType = _viewingDataManager.GetRowType(sTableName);
                // The row type is set before binding and refreshing, so the source knows the row
                // shape when it first asks for rows.
                _virtualServerModeSource.RowType = _rowType;
                grdResults.DataSource = _virtualServerModeSource;
                _virtualServerModeSource.Refresh();
            }
            catch (Exception ex)
            {
                // Any failure is passed to ExceptionHelper, and the grid may then be left with no
                // data source or only some of its columns.
                Melvevan.Libraries.VelviTia.ApplicationFeedback.ExceptionHelper.HandleError(ex, null, true);
            }
        }

        private void fcMain_FilterChanged(object sender, DevExpress.XtraEditors.FilterChangedEventArgs e)
        {
            // Edits in the filter panel apply to the grid at once, which starts a new
            // configuration request.
            grvResults.ActiveFilterCriteria = fcMain.FilterCriteria;
        }

        private void frmEditData_FormClosed(object sender, System.Windows.Forms.FormClosedEventArgs e)
        {
            grdResults.DataSource = null;
            GC.Collect();
        }

        private void bbiApplyFilter_ItemClick(object sender, DevExpress.XtraBars.ItemClickEventArgs e)
        {
            // Uses a fresh generator rather than the field that worker tasks use.
            var sqlFilter = new SQLiteWhereGenerator().Process(fcMain.FilterCriteria);
            ApplyFilter?.Invoke(this, _dataSourceName, sqlFilter, fcMain.FilterString);
            
            grvResults.ActiveFilterCriteria = fcMain.FilterCriteria;
            // Reloads the grid from the first batch under the new filter.
            _virtualServerModeSource.Refresh();
        }

        private void bbiExcel_ItemClick(object sender, DevExpress.XtraBars.ItemClickEventArgs e)
        {
            var args = new ShowInExcelArgs(_dataSourceName);
            grvResults.ShowInExcel(args);
        }

        private void bbiCopy_ItemClick(object sender, DevExpress.XtraBars.ItemClickEventArgs e)
        {
            grvResults.CopyToClipboard();
        }

        private void bbiPrint_ItemClick(object sender, DevExpress.XtraBars.ItemClickEventArgs e)
        {
            grvResults.ShowPrintPreview();
        }

        private void bbiCSV_ItemClick(object sender, DevExpress.XtraBars.ItemClickEventArgs e)
        {
            using var dlg = new System.Windows.Forms.SaveFileDialog();
            dlg.FileName = _dataSourceName;
            dlg.Filter = @"CSV Files  (*.csv)|*.csv";
            dlg.RestoreDirectory = true;
            if (dlg.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                grvResults.ExportToCsv(dlg.FileName);
            }
        }

        private void bbiJSON_ItemClick(object sender, DevExpress.XtraBars.ItemClickEventArgs e)
        {
            using var dlg = new System.Windows.Forms.SaveFileDialog();
            dlg.FileName = _dataSourceName;
            dlg.Filter = @"JSON Files  (*.json)|*.json";
            dlg.RestoreDirectory = true;
            if (dlg.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                // Serializes only the rows the grid currently holds, index 0 to DataRowCount minus
                // one, which can be fewer than the total.
                var rows = Enumerable.Range(0, grvResults.DataRowCount).Select(grvResults.GetRow).ToList();
                var json = JsonConvert.SerializeObject(rows, Formatting.Indented);
                System.IO.File.WriteAllText(dlg.FileName, json);
            }
        }

        private void bbiHTML_ItemClick(object sender, DevExpress.XtraBars.ItemClickEventArgs e)
        {
            using var dlg = new System.Windows.Forms.SaveFileDialog();
            dlg.FileName = _dataSourceName;
            dlg.Filter = @"HTML Files  (*.html)|*.html";
            dlg.RestoreDirectory = true;
            if (dlg.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                grvResults.ExportToHtml(dlg.FileName);
            }
        }

        private void grvResults_RowCountChanged(object sender, EventArgs e)
        {
            // With 200 rows loaded out of 1234 the caption reads "Record Count : 200 of 1,234",
            // using the current culture's group separator.
            bbiRecordCount.Caption = $@"Record Count : {grvResults.RowCount} of {_rowCount:N0}";
        }
    }
}
