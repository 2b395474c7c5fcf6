namespace SOLVEREX.Libraries.PlotAnythingCommon.UI
{
    partial class frmEditData : DevExpress.XtraEditors.XtraForm
    {
        private System.ComponentModel.IContainer components;

        internal DevExpress.XtraGrid.GridControl grdResults;
        internal DevExpress.XtraGrid.Views.Grid.GridView grvResults;
        internal DevExpress.XtraBars.BarManager bmMain;
        internal DevExpress.XtraBars.Bar barToolStrip;
        internal DevExpress.XtraBars.BarButtonItem bbiExcel;
        internal DevExpress.XtraBars.BarSubItem BarSubItem1;
        internal DevExpress.XtraBars.BarButtonItem bbiCSV;
        internal DevExpress.XtraBars.BarButtonItem bbiHTML;
        internal DevExpress.XtraBars.BarButtonItem bbiJSON;
        internal DevExpress.XtraBars.BarButtonItem bbiCopy;
        internal DevExpress.XtraBars.BarButtonItem bbiPrint;
        internal DevExpress.XtraBars.BarStaticItem bbiRecordCount;
        internal DevExpress.XtraBars.BarButtonItem bbiApplyFilter;
        internal DevExpress.XtraBars.BarDockControl barDockControlTop;
        internal DevExpress.XtraBars.BarDockControl barDockControlBottom;
        internal DevExpress.XtraBars.BarDockControl barDockControlLeft;
        internal DevExpress.XtraBars.BarDockControl barDockControlRight;
        internal DevExpress.XtraEditors.SplitterControl SplitterControl1;
        internal DevExpress.XtraEditors.FilterControl fcMain;
        internal DevExpress.XtraEditors.GroupControl GroupControl1;

        [System.Diagnostics.DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmEditData));
            this.grdResults = new DevExpress.XtraGrid.GridControl();
            this.grvResults = new DevExpress.XtraGrid.Views.Grid.GridView();
            this.bmMain = new DevExpress.XtraBars.BarManager(this.components);
            this.barToolStrip = new DevExpress.XtraBars.Bar();
            this.bbiExcel = new DevExpress.XtraBars.BarButtonItem();
            this.BarSubItem1 = new DevExpress.XtraBars.BarSubItem();
            this.bbiCSV = new DevExpress.XtraBars.BarButtonItem();
            this.bbiHTML = new DevExpress.XtraBars.BarButtonItem();
            this.bbiJSON = new DevExpress.XtraBars.BarButtonItem();
            this.bbiCopy = new DevExpress.XtraBars.BarButtonItem();
            this.bbiPrint = new DevExpress.XtraBars.BarButtonItem();
            this.bbiRecordCount = new DevExpress.XtraBars.BarStaticItem();
            this.bbiApplyFilter = new DevExpress.XtraBars.BarButtonItem();
            this.barDockControlTop = new DevExpress.XtraBars.BarDockControl();
            this.barDockControlBottom = new DevExpress.XtraBars.BarDockControl();
            this.barDockControlLeft = new DevExpress.XtraBars.BarDockControl();
            this.barDockControlRight = new DevExpress.XtraBars.BarDockControl();
            this.SplitterControl1 = new DevExpress.XtraEditors.SplitterControl();
            this.fcMain = new DevExpress.XtraEditors.FilterControl();
            this.GroupControl1 = new DevExpress.XtraEditors.GroupControl();
            ((System.ComponentModel.ISupportInitialize)(this.grdResults)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.grvResults)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.bmMain)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl1)).BeginInit();
            this.GroupControl1.SuspendLayout();
            this.SuspendLayout();
            // 
            // grdResults
            // 
            this.grdResults.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grdResults.Location = new System.Drawing.Point(261, 28);
            this.grdResults.MainView = this.grvResults;
            this.grdResults.Name = "grdResults";
            this.grdResults.Size = new System.Drawing.Size(599, 529);
            this.grdResults.TabIndex = 4;
            this.grdResults.ViewCollection.AddRange(new DevExpress.XtraGrid.Views.Base.BaseView[] {
            this.grvResults});
            // 
            // grvResults
            // 
            this.grvResults.GridControl = this.grdResults;
            this.grvResults.Name = "grvResults";
            this.grvResults.OptionsBehavior.AllowSortAnimation = DevExpress.Utils.DefaultBoolean.True;
            this.grvResults.OptionsBehavior.AutoPopulateColumns = false;
            this.grvResults.OptionsBehavior.ReadOnly = true;
            this.grvResults.OptionsFilter.UseNewCustomFilterDialog = true;
            this.grvResults.OptionsFind.AlwaysVisible = true;
            this.grvResults.OptionsFind.FindMode = DevExpress.XtraEditors.FindMode.Always;
            this.grvResults.OptionsFind.ShowCloseButton = false;
            this.grvResults.OptionsView.ShowAutoFilterRow = true;
            this.grvResults.RowCountChanged += new System.EventHandler(this.grvResults_RowCountChanged);
            // 
            // bmMain
            // 
            this.bmMain.AllowCustomization = false;
            this.bmMain.AllowMoveBarOnToolbar = false;
            this.bmMain.AllowQuickCustomization = false;
            this.bmMain.Bars.AddRange(new DevExpress.XtraBars.Bar[] {
            this.barToolStrip});
            this.bmMain.DockControls.Add(this.barDockControlTop);
            this.bmMain.DockControls.Add(this.barDockControlBottom);
            this.bmMain.DockControls.Add(this.barDockControlLeft);
            this.bmMain.DockControls.Add(this.barDockControlRight);
            this.bmMain.Form = this;
            this.bmMain.Items.AddRange(new DevExpress.XtraBars.BarItem[] {
            this.bbiExcel,
            this.bbiCSV,
            this.bbiHTML,
            this.bbiJSON,
            this.BarSubItem1,
            this.bbiCopy,
            this.bbiPrint,
            this.bbiRecordCount,
            this.bbiApplyFilter});
            this.bmMain.MaxItemId = 10;
            // 
            // barToolStrip
            // 
            this.barToolStrip.BarItemHorzIndent = 3;
            this.barToolStrip.BarName = "Custom 5";
            this.barToolStrip.DockCol = 0;
            this.barToolStrip.DockRow = 0;
            this.barToolStrip.DockStyle = DevExpress.XtraBars.BarDockStyle.Top;
            this.barToolStrip.LinksPersistInfo.AddRange(new DevExpress.XtraBars.LinkPersistInfo[] {
            new DevExpress.XtraBars.LinkPersistInfo(this.bbiExcel, true),
            new DevExpress.XtraBars.LinkPersistInfo(this.BarSubItem1),
            new DevExpress.XtraBars.LinkPersistInfo(this.bbiCopy),
            new DevExpress.XtraBars.LinkPersistInfo(this.bbiPrint),
            new DevExpress.XtraBars.LinkPersistInfo(this.bbiRecordCount),
            new DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, this.bbiApplyFilter, "", true, true, true, 0, null, DevExpress.XtraBars.BarItemPaintStyle.CaptionInMenu)});
            this.barToolStrip.OptionsBar.DrawDragBorder = false;
            this.barToolStrip.OptionsBar.UseWholeRow = true;
            this.barToolStrip.Text = "Main Tools";
            // 
            // bbiExcel
            // 
            this.bbiExcel.AccessibleName = "tsbExcel";
            this.bbiExcel.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left;
            this.bbiExcel.Caption = "Show in Excel";
            this.bbiExcel.Hint = "Show in Excel";
            this.bbiExcel.Id = 0;
            this.bbiExcel.ImageOptions.Image = ((System.Drawing.Image)(resources.GetObject("bbiExcel.ImageOptions.Image")));
            this.bbiExcel.Name = "bbiExcel";
            this.bbiExcel.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph;
            this.bbiExcel.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(this.bbiExcel_ItemClick);
            // 
            // BarSubItem1
            // 
            this.BarSubItem1.AccessibleName = "tsbExport";
            this.BarSubItem1.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left;
            this.BarSubItem1.Caption = "Export Data";
            this.BarSubItem1.Hint = "Export Data";
            this.BarSubItem1.Id = 7;
            this.BarSubItem1.ImageOptions.Image = ((System.Drawing.Image)(resources.GetObject("BarSubItem1.ImageOptions.Image")));
            this.BarSubItem1.LinksPersistInfo.AddRange(new DevExpress.XtraBars.LinkPersistInfo[] {
            new DevExpress.XtraBars.LinkPersistInfo(this.bbiCSV),
            new DevExpress.XtraBars.LinkPersistInfo(this.bbiHTML),
            new DevExpress.XtraBars.LinkPersistInfo(this.bbiJSON)});
            this.BarSubItem1.Name = "BarSubItem1";
            this.BarSubItem1.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph;
            // 
            // bbiCSV
            // 
            this.bbiCSV.AccessibleName = "CSVToolStripMenuItem";
            this.bbiCSV.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left;
            this.bbiCSV.Caption = "CSV";
            this.bbiCSV.Hint = null;
            this.bbiCSV.Id = 1;
            this.bbiCSV.ImageOptions.Image = ((System.Drawing.Image)(resources.GetObject("bbiCSV.ImageOptions.Image")));
            this.bbiCSV.Name = "bbiCSV";
            this.bbiCSV.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionInMenu;
            this.bbiCSV.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(this.bbiCSV_ItemClick);
            // 
            // bbiHTML
            // 
            this.bbiHTML.AccessibleName = "HTMLToolStripMenuItem";
            this.bbiHTML.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left;
            this.bbiHTML.Caption = "HTML";
            this.bbiHTML.Hint = null;
            this.bbiHTML.Id = 2;
            this.bbiHTML.ImageOptions.Image = ((System.Drawing.Image)(resources.GetObject("bbiHTML.ImageOptions.Image")));
            this.bbiHTML.Name = "bbiHTML";
            this.bbiHTML.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionInMenu;
            this.bbiHTML.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(this.bbiHTML_ItemClick);
            // 
            // bbiJSON
            // 
            this.bbiJSON.AccessibleName = "JSONToolStripMenuItem";
            this.bbiJSON.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left;
            this.bbiJSON.Caption = "JSON";
            this.bbiJSON.Hint = null;
            this.bbiJSON.Id = 3;
            this.bbiJSON.Name = "bbiJSON";
            this.bbiJSON.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionInMenu;
            this.bbiJSON.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(this.bbiJSON_ItemClick);
            // 
            // bbiCopy
            // 
            this.bbiCopy.AccessibleName = "tsbCopy";
            this.bbiCopy.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left;
            this.bbiCopy.Caption = "Copy";
            this.bbiCopy.Hint = "Copy";
            this.bbiCopy.Id = 4;
            this.bbiCopy.ImageOptions.Image = ((System.Drawing.Image)(resources.GetObject("bbiCopy.ImageOptions.Image")));
            this.bbiCopy.Name = "bbiCopy";
            this.bbiCopy.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph;
            this.bbiCopy.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(this.bbiCopy_ItemClick);
            // 
            // bbiPrint
            // 
            this.bbiPrint.AccessibleName = "tsbPrint";
            this.bbiPrint.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left;
            this.bbiPrint.Caption = "Print";
            this.bbiPrint.Hint = "Print";
            this.bbiPrint.Id = 5;
            this.bbiPrint.ImageOptions.Image = ((System.Drawing.Image)(resources.GetObject("bbiPrint.ImageOptions.Image")));
            this.bbiPrint.Name = "bbiPrint";
            this.bbiPrint.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph;
            this.bbiPrint.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(this.bbiPrint_ItemClick);
            // 
            // bbiRecordCount
            // 
            this.bbiRecordCount.AccessibleName = "tslblRecords";
            this.bbiRecordCount.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right;
            this.bbiRecordCount.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.bbiRecordCount.Caption = "Record Count ???";
            this.bbiRecordCount.Hint = null;
            this.bbiRecordCount.Id = 6;
            this.bbiRecordCount.Name = "bbiRecordCount";
            this.bbiRecordCount.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionInMenu;
            // 
            // bbiApplyFilter
            // 
            this.bbiApplyFilter.Caption = "Apply Filter";
            this.bbiApplyFilter.Id = 9;
            this.bbiApplyFilter.ImageOptions.Image = ((System.Drawing.Image)(resources.GetObject("bbiApplyFilter.ImageOptions.Image")));
            this.bbiApplyFilter.Name = "bbiApplyFilter";
            this.bbiApplyFilter.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(this.bbiApplyFilter_ItemClick);
            // 
            // barDockControlTop
            // 
            this.barDockControlTop.CausesValidation = false;
            this.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.barDockControlTop.Location = new System.Drawing.Point(0, 0);
            this.barDockControlTop.Manager = this.bmMain;
            this.barDockControlTop.Size = new System.Drawing.Size(860, 28);
            // 
            // barDockControlBottom
            // 
            this.barDockControlBottom.CausesValidation = false;
            this.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.barDockControlBottom.Location = new System.Drawing.Point(0, 557);
            this.barDockControlBottom.Manager = this.bmMain;
            this.barDockControlBottom.Size = new System.Drawing.Size(860, 0);
            // 
            // barDockControlLeft
            // 
            this.barDockControlLeft.CausesValidation = false;
            this.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left;
            this.barDockControlLeft.Location = new System.Drawing.Point(0, 28);
            this.barDockControlLeft.Manager = this.bmMain;
            this.barDockControlLeft.Size = new System.Drawing.Size(0, 529);
            // 
            // barDockControlRight
            // 
            this.barDockControlRight.CausesValidation = false;
            this.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right;
            this.barDockControlRight.Location = new System.Drawing.Point(860, 28);
            this.barDockControlRight.Manager = this.bmMain;
            this.barDockControlRight.Size = new System.Drawing.Size(0, 529);
            // 
            // SplitterControl1
            // 
            this.SplitterControl1.Location = new System.Drawing.Point(251, 28);
            this.SplitterControl1.Name = "SplitterControl1";
            this.SplitterControl1.Size = new System.Drawing.Size(10, 529);
            this.SplitterControl1.TabIndex = 15;
            this.SplitterControl1.TabStop = false;
            // 
            // fcMain
            // 
            this.fcMain.Cursor = System.Windows.Forms.Cursors.Arrow;
            this.fcMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.fcMain.Location = new System.Drawing.Point(2, 27);
            this.fcMain.Name = "fcMain";
            this.fcMain.NodeSeparatorHeight = 2;
            this.fcMain.Size = new System.Drawing.Size(247, 500);
            this.fcMain.SourceControl = this.grvResults;
            this.fcMain.TabIndex = 20;
            this.fcMain.Text = "FilterControl1";
            this.fcMain.FilterChanged += new DevExpress.XtraEditors.FilterChangedEventHandler(this.fcMain_FilterChanged);
            // 
            // GroupControl1
            // 
            this.GroupControl1.Controls.Add(this.fcMain);
            this.GroupControl1.Dock = System.Windows.Forms.DockStyle.Left;
            this.GroupControl1.Location = new System.Drawing.Point(0, 28);
            this.GroupControl1.Name = "GroupControl1";
            this.GroupControl1.Size = new System.Drawing.Size(251, 529);
            this.GroupControl1.TabIndex = 25;
            this.GroupControl1.Text = "Custom Filter";
            // 
            // frmEditData
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(860, 557);
            this.Controls.Add(this.grdResults);
            this.Controls.Add(this.SplitterControl1);
            this.Controls.Add(this.GroupControl1);
            this.Controls.Add(this.barDockControlLeft);
            this.Controls.Add(this.barDockControlRight);
            this.Controls.Add(this.barDockControlBottom);
            this.Controls.Add(this.barDockControlTop);
            this.IconOptions.Icon = ((System.Drawing.Icon)(resources.GetObject("frmEditData.IconOptions.Icon")));
            this.Name = "frmEditData";
            this.Text = "View Datasource";
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.frmEditData_FormClosed);
            ((System.ComponentModel.ISupportInitialize)(this.grdResults)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.grvResults)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.bmMain)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl1)).EndInit();
            this.GroupControl1.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
