/*
 * Extension methods for grid views: one set of default options for the read-only grids of the
 * program, and an export of a grid view to an .xlsx file that works like the tree list export
 * (TreelistExtensions.ShowInExcel) but writes nothing when the save dialog is cancelled.
 */
using System;
using System.Diagnostics;
using System.Windows.Forms;
using DevExpress.Export;
using DevExpress.XtraEditors;
using DevExpress.XtraGrid.Views.Grid;

namespace SOLVEREX.Controls.DevExpressExtensions.Grid
{
    public static class GridExtensions
    {
        /// <summary>
        /// Grids show data only: no in-place editing and no sorting by a header click (a caller
        /// that sorts turns AllowSort back on). Grouping and the column menu stay on unless the
        /// caller turns them off.
        /// </summary>
        public static void ApplyDefaultOptions(this GridView grv, bool allowSort = false, bool allowGroup = true, bool enableColumnMenu = true)
        {
            grv.OptionsBehavior.Editable = false;
            grv.OptionsCustomization.AllowSort = allowSort;
            grv.OptionsCustomization.AllowGroup = allowGroup;
            grv.OptionsMenu.EnableColumnMenu = enableColumnMenu;
        }

        /// <summary>
        /// Returns the path written, or null when the dialog was cancelled; errors show in a
        /// message box.
        /// </summary>
        public static string ShowInExcel(this GridView grv, ShowInExcelArgs args)
        {
            string strFilePathName = Helpers.ReplaceInvalidChars(args.FileName.Trim());
            try
            {
                if (args.ShowSaveAsDialog || string.IsNullOrEmpty(strFilePathName))
                {
                    using (SaveFileDialog dlg = new SaveFileDialog { FileName = strFilePathName, Filter = "Excel Files  (*.xlsx)|*.xlsx", RestoreDirectory = true })
                        strFilePathName = dlg.ShowDialog() == DialogResult.OK ? dlg.FileName : null;
                }
                if (!string.IsNullOrEmpty(strFilePathName))
                {
                    grv.BestFitColumns();
                    var options = new DevExpress.XtraPrinting.XlsxExportOptionsEx { ExportType = ExportType.DataAware };
                    options.CustomizeCell += e => { if (e.AreaType == SheetAreaType.DataArea) args.ColumnConverter?.Invoke(e); };
                    if (!string.IsNullOrEmpty(args.WorkSheetName))
                        options.SheetName = args.WorkSheetName;

                    grv.ExportToXlsx(strFilePathName, options);

                    if (args.OpenAfterExport)
                        Process.Start(strFilePathName);
                }
            }
            catch (Exception exEr)
            {
                XtraMessageBox.Show("There was an error creating the file. See below for details: " + Environment.NewLine + Environment.NewLine + exEr.Message + Environment.NewLine + Environment.NewLine +
                    "If you are overwriting the file, please ensure that it is closed and try creating the file again.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            return strFilePathName;
        }
    }
}
