/*
 * Bundles the settings of a tree-list Excel export: file name, save dialog, sheet name, opening
 * the file afterwards and an optional converter for data cells.
 */
using DevExpress.Export;
using System;

namespace SOLVEREX.Controls.DevExpressExtensions
{
    public class ShowInExcelArgs
    {
        public bool ShowSaveAsDialog { get; set; } = true;
        public string WorkSheetName { get; set; } = null;
        public bool OpenAfterExport { get; set; } = true;
        public ShowInExcelArgs(string fileName, Action<CustomizeCellEventArgs> columnConverter)
        {
            FileName = fileName;
            ColumnConverter = columnConverter; ;
        }
        public ShowInExcelArgs(string fileName)
        {
            FileName = fileName;
        }
        public string FileName { get; internal set; }
        /// <summary>
        /// Null with the one-argument constructor; the export then leaves data cells as they are.
        /// </summary>
        public Action<CustomizeCellEventArgs> ColumnConverter { get; }
    }
}
