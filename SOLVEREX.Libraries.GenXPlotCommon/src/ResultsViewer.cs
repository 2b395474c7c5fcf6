/*
 * Shows a result set in a read-only grid that loads rows lazily through a virtual server-mode
 * source. Populate stores the schema, the total count and the row sequence, rebuilds the columns
 * and rebinds the grid. The source then asks for the first batch through ConfigurationChanged and
 * for later batches through MoreRows, and both handlers take slices of the stored sequence on a
 * worker task. The toolbar handlers pass the grid to the spreadsheet, export, copy and print
 * actions, with the stored source name as the default file name.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;
using DevExpress.Data;
using DevExpress.XtraBars;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;
using SOLVEREX.Controls.DevExpressExtensions;
using SOLVEREX.Controls.DevExpressExtensions.Grid;
using SOLVEREX.Libraries.PlotAnythingCommon.PluginBase;
using Microsoft.VisualBasic.CompilerServices;
using Newtonsoft.Json;

namespace SOLVEREX.Libraries.GenXPlotCommon
{
    [DesignerGenerated()]
    public partial class ResultsViewer : UserControl
    {
        /// <summary>
        /// Default file name for the save dialogs and the argument given to ShowInExcel.
        /// </summary>
        private string _dataSourceName;
        /// <summary>
        /// Every batch request enumerates this sequence again from its start, so it must support
        /// being enumerated more than once.
        /// </summary>
        private IEnumerable<IPlotDataResult> _data;
        private DataTable _dataSchema;
        /// <summary>
        /// Total supplied by the caller. It is used only in the caption and never limits fetching.
        /// </summary>
        private long _rowCount;

        // Number of rows to fetch on each request
        private int _batchSize = 200;

        /// <summary>
        /// Created once and reused by every Populate call. Only the sequence behind it changes.
        /// </summary>
        private readonly VirtualServerModeSource _virtualServerModeSource;

        public ResultsViewer()
        {
            InitializeComponent();

            grvResults.ApplyDefaultOptions();

            // The batch handlers ignore sorting and filtering and always return rows in sequence
            // order, so these grid features are switched off.
            grvResults.OptionsBehavior.Editable = false;
            grvResults.OptionsCustomization.AllowSort = false;
            grvResults.OptionsCustomization.AllowFilter = false;
            grvResults.OptionsCustomization.AllowGroup = false;

            _virtualServerModeSource = new VirtualServerModeSource();
            // Both handlers are attached before the source is ever bound to the grid, so the first
            // bind can already request rows.
            _virtualServerModeSource.ConfigurationChanged += OnConfigurationChanged;
            _virtualServerModeSource.MoreRows += OnMoreRows;

        }

        private void OnMoreRows(object sender, VirtualServerModeRowsEventArgs e)
        {
            // Before Populate there is no data, so RowsTask is left unset and no rows are
            // supplied.
            if (_data == null) return;
            e.RowsTask = Task.Factory.StartNew(() =>
            {
                // CurrentRowCount is the number of rows already loaded. With 400 loaded, this
                // skips 400 and takes rows 401 to 600.
                var newRows = _data
                    .Skip(e.CurrentRowCount)
                    .Take(_batchSize).ToList();
                // A full batch signals that more rows may follow. With 450 rows the batches are
                // 200, 200 and 50, and the short batch ends loading. With exactly 400 rows, a
                // third request returns 0 rows and ends loading.
                return new VirtualServerModeRowsTaskResult(newRows, newRows.Count == _batchSize, null);
            }, e.CancellationToken);

        }

        private void OnConfigurationChanged(object sender, VirtualServerModeRowsEventArgs e)
        {
            if (_data == null) return;
            e.RowsTask = Task.Factory.StartNew(() =>
            {
                // A configuration change always restarts loading from the first row.
                var newRows = _data
                    .Take(_batchSize).ToList();
                return new VirtualServerModeRowsTaskResult(newRows, newRows.Count == _batchSize, null);
            }, e.CancellationToken);
        }

        public void Populate(DataTable dtSchema, long rowCount, IEnumerable<IPlotDataResult> data, string dataSourceName)
        {
            _dataSourceName = dataSourceName;
            _data = data;
            _dataSchema = dtSchema;
            _rowCount = rowCount;
            // Shows only the total until the grid reports its loaded row count.
            bbiRecordCount.Caption = $"Record Count : {_rowCount}";
           
            grvResults.Columns.Clear();
            
            foreach (var column in _dataSchema.Columns.Cast<DataColumn>())
            {
                var gridColumn = new DevExpress.XtraGrid.Columns.GridColumn();
                gridColumn.FieldName = column.ColumnName;
                gridColumn.Caption = column.Caption;
                gridColumn.Name = column.ColumnName;
                // Columns mapped as Hidden are still added, so their values remain in the grid,
                // but they are not displayed.
                gridColumn.Visible = column.ColumnMapping != MappingType.Hidden;
                grvResults.Columns.Add(gridColumn);
            }

            // Detaching the grid, refreshing the source and then reattaching it drops the rows of
            // the previous result, so loading starts again from the first batch of the new data.
            grdResults.DataSource = null;
            _virtualServerModeSource.Refresh();
            grdResults.DataSource = _virtualServerModeSource;

            // Column widths are fitted to the rows loaded so far, which is at most the first
            // batch.
            grvResults.BestFitColumns();
            grdResults.ForceInitialize();
        }

        public void Clear()
        {
            // Only the name and the binding are reset. The stored sequence and counts remain until
            // the next Populate call.
            _dataSourceName = "";
            grdResults.DataSource = null;
            grvResults.PopulateColumns();
            grvResults.BestFitColumns();
           
        }

        private void bbiExcel_ItemClick(object sender, ItemClickEventArgs e)
        {
            var args = new ShowInExcelArgs(_dataSourceName);
            grvResults.ShowInExcel(args);
        }

        private void bbiCopy_ItemClick(object sender, ItemClickEventArgs e)
        {
            grvResults.CopyToClipboard();
        }

        private void bbiPrint_ItemClick(object sender, ItemClickEventArgs e)
        {
            grvResults.ShowPrintPreview();
        }

        private void bbiCSV_ItemClick(object sender, ItemClickEventArgs e)
        {
            using (var saveFileDialog = new SaveFileDialog())
            {
                saveFileDialog.FileName = _dataSourceName;
                saveFileDialog.Filter = "CSV Files  (*.csv)|*.csv";
                saveFileDialog.RestoreDirectory = true;
                if (saveFileDialog.ShowDialog() == DialogResult.OK)
                {
                    grvResults.ExportToCsv(saveFileDialog.FileName);
                }
            }
        }

        private void bbiJSON_ItemClick(object sender, ItemClickEventArgs e)
        {
            using (var saveFileDialog = new SaveFileDialog())
            {
                saveFileDialog.FileName = _dataSourceName;
                saveFileDialog.Filter = "JSON Files  (*.json)|*.json";
                saveFileDialog.RestoreDirectory = true;
                if (saveFileDialog.ShowDialog() == DialogResult.OK)
                {
                    // The grid is bound to the server-mode source, not a DataView: the loaded rows are written.
                    var rows = Enumerable.Range(0, grvResults.DataRowCount).Select(grvResults.GetRow).ToList();
                    var output = JsonConvert.SerializeObject(rows, Formatting.Indented);
                    File.WriteAllText(saveFileDialog.FileName, output);
                }
            }
        }

        private void bbiHTML_ItemClick(object sender, ItemClickEventArgs e)
        {
            using (var saveFileDialog = new SaveFileDialog())
            {
                saveFileDialog.FileName = _dataSourceName;
                saveFileDialog.Filter = "HTML Files  (*.html)|*.html";
                saveFileDialog.RestoreDirectory = true;
                if (saveFileDialog.ShowDialog() == DialogResult.OK)
                {
                    grvResults.ExportToHtml(saveFileDialog.FileName);
                }
            }
        }

        private void grvResults_PopupMenuShowing(object sender, PopupMenuShowingEventArgs e)
        {
            // Suppresses every grid context menu, including the column header menus.
            e.Allow = false;
        }

        private void grvResults_RowCountChanged(object sender, EventArgs e)
        {
            // For example, 200 rows loaded of 1000 shows "Record Count : 200 of 1000".
            bbiRecordCount.Caption = $"Record Count : {grvResults.RowCount} of {_rowCount}";
        }
    }
}
