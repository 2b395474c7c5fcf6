using System.Diagnostics;
using DevExpress.Utils.Drawing;
using DevExpress.XtraBars;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.ViewInfo;
using Microsoft.VisualBasic.CompilerServices;

namespace SOLVEREX.Libraries.GenXPlotCommon
{
    public partial class ResultsViewer
    {

        // UserControl overrides dispose to clean up the component list.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        // Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(ResultsViewer));
            grdResults = new GridControl();
            grvResults = new DevExpress.XtraGrid.Views.Grid.GridView();
            bmMainGrid = new BarManager(components);
            barToolStrip = new Bar();
            bbiExcel = new BarButtonItem();
            BarSubItem1 = new BarSubItem();
            bbiCSV = new BarButtonItem();
            bbiHTML = new BarButtonItem();
            bbiJSON = new BarButtonItem();
            bbiCopy = new BarButtonItem();
            bbiPrint = new BarButtonItem();
            bbiRecordCount = new BarStaticItem();
            barDockControlTop = new BarDockControl();
            barDockControlBottom = new BarDockControl();
            barDockControlLeft = new BarDockControl();
            barDockControlRight = new BarDockControl();
            ((System.ComponentModel.ISupportInitialize)grdResults).BeginInit();
            ((System.ComponentModel.ISupportInitialize)grvResults).BeginInit();
            ((System.ComponentModel.ISupportInitialize)bmMainGrid).BeginInit();
            SuspendLayout();
            // 
            // grdResults
            // 
            grdResults.Dock = System.Windows.Forms.DockStyle.Fill;
            grdResults.Location = new System.Drawing.Point(0, 28);
            grdResults.MainView = grvResults;
            grdResults.Name = "grdResults";
            grdResults.Size = new System.Drawing.Size(808, 341);
            grdResults.TabIndex = 4;
            grdResults.ViewCollection.AddRange(new DevExpress.XtraGrid.Views.Base.BaseView[] { grvResults });
            // 
            // grvResults
            // 
            grvResults.GridControl = grdResults;
            grvResults.Name = "grvResults";
            grvResults.PopupMenuShowing += grvResults_PopupMenuShowing;
            grvResults.RowCountChanged += grvResults_RowCountChanged;
            // 
            // bmMainGrid
            // 
            bmMainGrid.AllowCustomization = false;
            bmMainGrid.AllowMoveBarOnToolbar = false;
            bmMainGrid.AllowQuickCustomization = false;
            bmMainGrid.Bars.AddRange(new Bar[] { barToolStrip });
            bmMainGrid.DockControls.Add(barDockControlTop);
            bmMainGrid.DockControls.Add(barDockControlBottom);
            bmMainGrid.DockControls.Add(barDockControlLeft);
            bmMainGrid.DockControls.Add(barDockControlRight);
            bmMainGrid.Form = this;
            bmMainGrid.Items.AddRange(new BarItem[] { bbiExcel, bbiCSV, bbiHTML, bbiJSON, BarSubItem1, bbiCopy, bbiPrint, bbiRecordCount });
            bmMainGrid.MaxItemId = 8;
            // 
            // barToolStrip
            // 
            barToolStrip.BarItemHorzIndent = 3;
            barToolStrip.BarName = "Custom 5";
            barToolStrip.DockCol = 0;
            barToolStrip.DockRow = 0;
            barToolStrip.DockStyle = BarDockStyle.Top;
            barToolStrip.LinksPersistInfo.AddRange(new LinkPersistInfo[] { new LinkPersistInfo(bbiExcel), new LinkPersistInfo(BarSubItem1), new LinkPersistInfo(bbiCopy), new LinkPersistInfo(bbiPrint), new LinkPersistInfo(bbiRecordCount) });
            barToolStrip.OptionsBar.DrawDragBorder = false;
            barToolStrip.OptionsBar.UseWholeRow = true;
            barToolStrip.Text = "Main Tools";
            // 
            // bbiExcel
            // 
            bbiExcel.AccessibleName = "tsbExcel";
            bbiExcel.Alignment = BarItemLinkAlignment.Right;
            bbiExcel.Caption = "Show in Excel";
            bbiExcel.Hint = "Show in Excel";
            bbiExcel.Id = 0;
            bbiExcel.ImageOptions.Image = (System.Drawing.Image)resources.GetObject("bbiExcel.ImageOptions.Image");
            bbiExcel.Name = "bbiExcel";
            bbiExcel.PaintStyle = BarItemPaintStyle.CaptionGlyph;
            bbiExcel.ItemClick += bbiExcel_ItemClick;
            // 
            // BarSubItem1
            // 
            BarSubItem1.AccessibleName = "tsbExport";
            BarSubItem1.Alignment = BarItemLinkAlignment.Right;
            BarSubItem1.Caption = "Export Data";
            BarSubItem1.Hint = "Export Data";
            BarSubItem1.Id = 7;
            BarSubItem1.ImageOptions.Image = (System.Drawing.Image)resources.GetObject("BarSubItem1.ImageOptions.Image");
            BarSubItem1.LinksPersistInfo.AddRange(new LinkPersistInfo[] { new LinkPersistInfo(bbiCSV), new LinkPersistInfo(bbiHTML), new LinkPersistInfo(bbiJSON) });
            BarSubItem1.Name = "BarSubItem1";
            BarSubItem1.PaintStyle = BarItemPaintStyle.CaptionGlyph;
            // 
            // bbiCSV
            // 
            bbiCSV.AccessibleName = "CSVToolStripMenuItem";
            bbiCSV.Alignment = BarItemLinkAlignment.Right;
            bbiCSV.Caption = "CSV";
            bbiCSV.Hint = null;
            bbiCSV.Id = 1;
            bbiCSV.ImageOptions.Image = (System.Drawing.Image)resources.GetObject("bbiCSV.ImageOptions.Image");
            bbiCSV.Name = "bbiCSV";
            bbiCSV.PaintStyle = BarItemPaintStyle.Standard;
            bbiCSV.ItemClick += bbiCSV_ItemClick;
            // 
            // bbiHTML
            // 
            bbiHTML.AccessibleName = "HTMLToolStripMenuItem";
            bbiHTML.Alignment = BarItemLinkAlignment.Right;
            bbiHTML.Caption = "HTML";
            bbiHTML.Hint = null;
            bbiHTML.Id = 2;
            bbiHTML.ImageOptions.Image = (System.Drawing.Image)resources.GetObject("bbiHTML.ImageOptions.Image");
            bbiHTML.Name = "bbiHTML";
            bbiHTML.PaintStyle = BarItemPaintStyle.Standard;
            bbiHTML.ItemClick += bbiHTML_ItemClick;
            // 
            // bbiJSON
            // 
            bbiJSON.AccessibleName = "JSONToolStripMenuItem";
            bbiJSON.Alignment = BarItemLinkAlignment.Right;
            bbiJSON.Caption = "JSON";
            bbiJSON.Hint = null;
            bbiJSON.Id = 3;
            bbiJSON.Name = "bbiJSON";
            bbiJSON.PaintStyle = BarItemPaintStyle.Standard;
            bbiJSON.ItemClick += bbiJSON_ItemClick;
            // 
            // bbiCopy
            // 
            bbiCopy.AccessibleName = "tsbCopy";
            bbiCopy.Alignment = BarItemLinkAlignment.Right;
            bbiCopy.Caption = "Copy";
            bbiCopy.Hint = "Copy";
            bbiCopy.Id = 4;
            bbiCopy.ImageOptions.Image = (System.Drawing.Image)resources.GetObject("bbiCopy.ImageOptions.Image");
            bbiCopy.Name = "bbiCopy";
            bbiCopy.PaintStyle = BarItemPaintStyle.CaptionGlyph;
            bbiCopy.ItemClick += bbiCopy_ItemClick;
            // 
            // bbiPrint
            // 
            bbiPrint.AccessibleName = "tsbPrint";
            bbiPrint.Alignment = BarItemLinkAlignment.Right;
            bbiPrint.Caption = "Print";
            bbiPrint.Hint = "Print";
            bbiPrint.Id = 5;
            bbiPrint.ImageOptions.Image = (System.Drawing.Image)resources.GetObject("bbiPrint.ImageOptions.Image");
            bbiPrint.Name = "bbiPrint";
            bbiPrint.PaintStyle = BarItemPaintStyle.CaptionGlyph;
            bbiPrint.ItemClick += bbiPrint_ItemClick;
            // 
            // bbiRecordCount
            // 
            bbiRecordCount.AccessibleName = "tslblRecords";
            bbiRecordCount.Alignment = BarItemLinkAlignment.Left;
            bbiRecordCount.Border = BorderStyles.NoBorder;
            bbiRecordCount.Caption = "Record Count ???";
            bbiRecordCount.Hint = null;
            bbiRecordCount.Id = 6;
            bbiRecordCount.Name = "bbiRecordCount";
            bbiRecordCount.PaintStyle = BarItemPaintStyle.Standard;
            // 
            // barDockControlTop
            // 
            barDockControlTop.CausesValidation = false;
            barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top;
            barDockControlTop.Location = new System.Drawing.Point(0, 0);
            barDockControlTop.Manager = bmMainGrid;
            barDockControlTop.Size = new System.Drawing.Size(808, 28);
            // 
            // barDockControlBottom
            // 
            barDockControlBottom.CausesValidation = false;
            barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
            barDockControlBottom.Location = new System.Drawing.Point(0, 369);
            barDockControlBottom.Manager = bmMainGrid;
            barDockControlBottom.Size = new System.Drawing.Size(808, 0);
            // 
            // barDockControlLeft
            // 
            barDockControlLeft.CausesValidation = false;
            barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left;
            barDockControlLeft.Location = new System.Drawing.Point(0, 28);
            barDockControlLeft.Manager = bmMainGrid;
            barDockControlLeft.Size = new System.Drawing.Size(0, 341);
            // 
            // barDockControlRight
            // 
            barDockControlRight.CausesValidation = false;
            barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right;
            barDockControlRight.Location = new System.Drawing.Point(808, 28);
            barDockControlRight.Manager = bmMainGrid;
            barDockControlRight.Size = new System.Drawing.Size(0, 341);
            // 
            // ResultsViewer
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(6.0f, 13.0f);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            Controls.Add(grdResults);
            Controls.Add(barDockControlLeft);
            Controls.Add(barDockControlRight);
            Controls.Add(barDockControlBottom);
            Controls.Add(barDockControlTop);
            Name = "ResultsViewer";
            Size = new System.Drawing.Size(808, 369);
            ((System.ComponentModel.ISupportInitialize)grdResults).EndInit();
            ((System.ComponentModel.ISupportInitialize)grvResults).EndInit();
            ((System.ComponentModel.ISupportInitialize)bmMainGrid).EndInit();
            ResumeLayout(false);
            PerformLayout();
        }

        internal GridControl grdResults;
        internal DevExpress.XtraGrid.Views.Grid.GridView grvResults;
        internal BarManager bmMainGrid;
        internal Bar barToolStrip;
        internal BarButtonItem bbiExcel;
        internal BarSubItem BarSubItem1;
        internal BarButtonItem bbiCSV;
        internal BarButtonItem bbiHTML;
        internal BarButtonItem bbiJSON;
        internal BarButtonItem bbiCopy;
        internal BarButtonItem bbiPrint;
        internal BarStaticItem bbiRecordCount;
        internal BarDockControl barDockControlTop;
        internal BarDockControl barDockControlBottom;
        internal BarDockControl barDockControlLeft;
        internal BarDockControl barDockControlRight;
    }
}
