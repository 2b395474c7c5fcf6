/*
 * Provides two recursive walks over a tree-list node and its descendants, and an export of a tree
 * list to an .xlsx file. The export turns the name from ShowInExcelArgs into a valid file name and
 * can let the user pick a path. It exports with best-fit columns while print auto-width is off,
 * passes each data cell to the converter, and can open the result. Errors show in a message box
 * instead of being thrown.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Windows.Forms;
using DevExpress.Export;
using DevExpress.XtraEditors;
using DevExpress.XtraTreeList;
using DevExpress.XtraTreeList.Nodes;

namespace SOLVEREX.Controls.DevExpressExtensions.TreeList
{
    public static class TreelistExtensions
    {

        public delegate bool GetMatchingNodesMatch_Delegate(TreeListNode Node);
        /// <summary>
        /// Depth-first, parent before children; the node it is called on is never tested or added.
        /// A null list is created and an existing one is appended to, so reusing a list adds nodes
        /// again.
        /// </summary>
        public static void GetMatchingNodes(this TreeListNode ndParentNode, GetMatchingNodesMatch_Delegate fMatch, ref List<TreeListNode> lstNodes)
        {
            if (lstNodes == null)
                lstNodes = new List<TreeListNode>();

            //now check if our parent node has children
            foreach (TreeListNode child in ndParentNode.Nodes)
            {
                if (fMatch(child) == true)
                    lstNodes.Add(child);

                //this extension method is called on each child - recursion!
                child.GetMatchingNodes(fMatch, ref lstNodes);
            }
        }
        
        /// <summary>
        /// Pre-order: the action runs on the node itself first, then on each child's branch, so
        /// recursion depth equals branch depth.
        /// </summary>
        public static void PerformOnBranch(this TreeListNode ndParentNode, Action<TreeListNode> fAction )
        {
            fAction(ndParentNode);
            //this extension method is called on each child - recursion!
            foreach (TreeListNode child in ndParentNode.Nodes)
            {
                child.PerformOnBranch(fAction);
            }
        }

        public static string  ShowInExcel(this DevExpress.XtraTreeList.TreeList tree,   ShowInExcelArgs args)
        {
            // FileName must not be null, since Trim runs outside the try. Sanitizing also replaces
            // backslashes and colons, so a full path becomes a single file name.
            string strFilePathName = args.FileName.Trim();
            strFilePathName = Helpers.ReplaceInvalidChars(strFilePathName);
            try
            {
                // With ShowSaveAsDialog off and a non-empty name, the file is written under that
                // bare name, which resolves against the current directory.
                if (args.ShowSaveAsDialog || string.IsNullOrEmpty(strFilePathName))
                {
                    // Configure save file dialog box
                    using (SaveFileDialog dlg = new SaveFileDialog())
                    {
                        dlg.FileName = strFilePathName;
                        dlg.Filter = "Excel Files  (*.xlsx)|*.xlsx";
                        dlg.RestoreDirectory = true;

                        // Show save file dialog box
                        if (dlg.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                        {
                            strFilePathName = dlg.FileName;
                        }
                        else
                        {
                            strFilePathName = string.Empty;
                        }
                    }
                }
                if (!string.IsNullOrEmpty(strFilePathName))
                {
                    // Print auto-width is switched off for the export and restored after a
                    // successful one.
                    var autoWidth = tree.OptionsPrint.AutoWidth;
                    tree.OptionsPrint.AutoWidth = false;
                    tree.BestFitColumns(true); //so that we have autowidth in one line

                    var options = new DevExpress.XtraPrinting.XlsxExportOptionsEx()
                    {
                        ExportType = ExportType.DataAware,
                        AllowLookupValues = DevExpress.Utils.DefaultBoolean.False
                    };
                    // Register CustomizeCell event
                    options.CustomizeCell += new CustomizeCellEventHandler(
                        e => {
                            // Headers and other areas are left alone; only data cells reach the
                            // converter, and a null converter changes nothing.
                            if(e.AreaType == SheetAreaType.DataArea)
                                args.ColumnConverter?.Invoke(e);
                        });

                    if (!string.IsNullOrEmpty(args.WorkSheetName))
                        options.SheetName = args.WorkSheetName;

                    tree.ExportToXlsx(strFilePathName, options);

                    tree.OptionsPrint.AutoWidth = autoWidth;

                    // Process.Start opens the file with its associated program.
                    if(args.OpenAfterExport)
                        Process.Start(strFilePathName);
                }
            }
            catch (Exception exEr)
            {
                // Failures, such as a target file held open elsewhere, show a warning instead of
                // propagating, and the method still returns the path.
                XtraMessageBox.Show(string.Format("There was an error creating the file. See below for details: " +
                    "{0}" + "If you are overwriting the file, please ensure that it is closed and try creating the file again.", Environment.NewLine + Environment.NewLine + exEr.Message + Environment.NewLine + Environment.NewLine),
                    "Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
            }

            return strFilePathName;
        }
    }
}
