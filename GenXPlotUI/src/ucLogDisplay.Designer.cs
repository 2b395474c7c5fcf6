namespace GenXPlotUI
{
    partial class ucLogDisplay
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ucLogDisplay));
            this.grdLogs = new DevExpress.XtraGrid.GridControl();
            this.grvLogs = new DevExpress.XtraGrid.Views.Grid.GridView();
            this.colLevel = new DevExpress.XtraGrid.Columns.GridColumn();
            this.ripeLevel = new DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit();
            this.colDate = new DevExpress.XtraGrid.Columns.GridColumn();
            this.colMessage = new DevExpress.XtraGrid.Columns.GridColumn();
            this.ilLogs = new DevExpress.Utils.ImageCollection(this.components);
            this.pnlView = new DevExpress.XtraEditors.PanelControl();
            this.btnDebugs = new DevExpress.XtraEditors.CheckButton();
            this.btnInfos = new DevExpress.XtraEditors.CheckButton();
            this.btnWarnings = new DevExpress.XtraEditors.CheckButton();
            this.btnErrors = new DevExpress.XtraEditors.CheckButton();
            ((System.ComponentModel.ISupportInitialize)(this.grdLogs)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.grvLogs)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ripeLevel)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ilLogs)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pnlView)).BeginInit();
            this.pnlView.SuspendLayout();
            this.SuspendLayout();
            // 
            // grdLogs
            // 
            this.grdLogs.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grdLogs.Location = new System.Drawing.Point(0, 37);
            this.grdLogs.MainView = this.grvLogs;
            this.grdLogs.Name = "grdLogs";
            this.grdLogs.RepositoryItems.AddRange(new DevExpress.XtraEditors.Repository.RepositoryItem[] {
            this.ripeLevel});
            this.grdLogs.Size = new System.Drawing.Size(669, 373);
            this.grdLogs.TabIndex = 4;
            this.grdLogs.ViewCollection.AddRange(new DevExpress.XtraGrid.Views.Base.BaseView[] {
            this.grvLogs});
            // 
            // grvLogs
            // 
            this.grvLogs.Columns.AddRange(new DevExpress.XtraGrid.Columns.GridColumn[] {
            this.colLevel,
            this.colDate,
            this.colMessage});
            this.grvLogs.GridControl = this.grdLogs;
            this.grvLogs.Name = "grvLogs";
            this.grvLogs.OptionsCustomization.AllowFilter = false;
            this.grvLogs.OptionsFilter.AllowFilterEditor = false;
            this.grvLogs.OptionsMenu.EnableColumnMenu = false;
            this.grvLogs.OptionsView.ColumnAutoWidth = false;
            this.grvLogs.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never;
            this.grvLogs.OptionsView.ShowGroupPanel = false;
            this.grvLogs.SortInfo.AddRange(new DevExpress.XtraGrid.Columns.GridColumnSortInfo[] {
            new DevExpress.XtraGrid.Columns.GridColumnSortInfo(this.colDate, DevExpress.Data.ColumnSortOrder.Descending)});
            this.grvLogs.CustomUnboundColumnData += new DevExpress.XtraGrid.Views.Base.CustomColumnDataEventHandler(this.grvLogs_CustomUnboundColumnData);
            // 
            // colLevel
            // 
            this.colLevel.AppearanceCell.Options.UseTextOptions = true;
            this.colLevel.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center;
            this.colLevel.Caption = "Level";
            this.colLevel.ColumnEdit = this.ripeLevel;
            this.colLevel.FieldName = "colLevel";
            this.colLevel.MaxWidth = 32;
            this.colLevel.MinWidth = 32;
            this.colLevel.Name = "colLevel";
            this.colLevel.OptionsColumn.AllowSize = false;
            this.colLevel.OptionsColumn.ShowCaption = false;
            this.colLevel.UnboundDataType = typeof(object);
            this.colLevel.Visible = true;
            this.colLevel.VisibleIndex = 0;
            this.colLevel.Width = 32;
            // 
            // ripeLevel
            // 
            this.ripeLevel.Name = "ripeLevel";
            // 
            // colDate
            // 
            this.colDate.Caption = "Date";
            this.colDate.DisplayFormat.FormatString = "dd MM yyyy HH:mm:ss";
            this.colDate.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime;
            this.colDate.FieldName = "TimeStamp";
            this.colDate.Name = "colDate";
            this.colDate.SortMode = DevExpress.XtraGrid.ColumnSortMode.Value;
            this.colDate.Visible = true;
            this.colDate.VisibleIndex = 1;
            this.colDate.Width = 123;
            // 
            // colMessage
            // 
            this.colMessage.Caption = "Message";
            this.colMessage.FieldName = "Message";
            this.colMessage.Name = "colMessage";
            this.colMessage.Visible = true;
            this.colMessage.VisibleIndex = 2;
            this.colMessage.Width = 482;
            // 
            // ilLogs
            // 
            this.ilLogs.ImageStream = ((DevExpress.Utils.ImageCollectionStreamer)(resources.GetObject("ilLogs.ImageStream")));
            this.ilLogs.Images.SetKeyName(0, "info_16x16.png");
            this.ilLogs.Images.SetKeyName(1, "warning_16x16.png");
            this.ilLogs.Images.SetKeyName(2, "error_16x16.png");
            this.ilLogs.Images.SetKeyName(3, "bugreport_16x16.png");
            // 
            // pnlView
            // 
            this.pnlView.Controls.Add(this.btnDebugs);
            this.pnlView.Controls.Add(this.btnInfos);
            this.pnlView.Controls.Add(this.btnWarnings);
            this.pnlView.Controls.Add(this.btnErrors);
            this.pnlView.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlView.Location = new System.Drawing.Point(0, 0);
            this.pnlView.Name = "pnlView";
            this.pnlView.Size = new System.Drawing.Size(669, 37);
            this.pnlView.TabIndex = 5;
            // 
            // btnDebugs
            // 
            this.btnDebugs.ImageOptions.Image = ((System.Drawing.Image)(resources.GetObject("btnDebugs.ImageOptions.Image")));
            this.btnDebugs.ImageOptions.ImageToTextAlignment = DevExpress.XtraEditors.ImageAlignToText.LeftCenter;
            this.btnDebugs.Location = new System.Drawing.Point(347, 5);
            this.btnDebugs.Name = "btnDebugs";
            this.btnDebugs.Size = new System.Drawing.Size(108, 26);
            this.btnDebugs.TabIndex = 3;
            this.btnDebugs.Text = "Debug";
            this.btnDebugs.CheckedChanged += new System.EventHandler(this.btnErrors_CheckedChanged);
            // 
            // btnInfos
            // 
            this.btnInfos.Checked = true;
            this.btnInfos.ImageOptions.Image = ((System.Drawing.Image)(resources.GetObject("btnInfos.ImageOptions.Image")));
            this.btnInfos.ImageOptions.ImageToTextAlignment = DevExpress.XtraEditors.ImageAlignToText.LeftCenter;
            this.btnInfos.Location = new System.Drawing.Point(233, 5);
            this.btnInfos.Name = "btnInfos";
            this.btnInfos.Size = new System.Drawing.Size(108, 26);
            this.btnInfos.TabIndex = 2;
            this.btnInfos.Text = "Information";
            this.btnInfos.CheckedChanged += new System.EventHandler(this.btnErrors_CheckedChanged);
            // 
            // btnWarnings
            // 
            this.btnWarnings.Checked = true;
            this.btnWarnings.ImageOptions.Image = ((System.Drawing.Image)(resources.GetObject("btnWarnings.ImageOptions.Image")));
            this.btnWarnings.ImageOptions.ImageToTextAlignment = DevExpress.XtraEditors.ImageAlignToText.LeftCenter;
            this.btnWarnings.Location = new System.Drawing.Point(119, 5);
            this.btnWarnings.Name = "btnWarnings";
            this.btnWarnings.Size = new System.Drawing.Size(108, 26);
            this.btnWarnings.TabIndex = 1;
            this.btnWarnings.Text = "Warnings";
            this.btnWarnings.CheckedChanged += new System.EventHandler(this.btnErrors_CheckedChanged);
            // 
            // btnErrors
            // 
            this.btnErrors.Checked = true;
            this.btnErrors.ImageOptions.Image = ((System.Drawing.Image)(resources.GetObject("btnErrors.ImageOptions.Image")));
            this.btnErrors.ImageOptions.ImageToTextAlignment = DevExpress.XtraEditors.ImageAlignToText.LeftCenter;
            this.btnErrors.Location = new System.Drawing.Point(5, 5);
            this.btnErrors.Name = "btnErrors";
            this.btnErrors.Size = new System.Drawing.Size(108, 26);
            this.btnErrors.TabIndex = 0;
            this.btnErrors.Text = "Errors";
            this.btnErrors.CheckedChanged += new System.EventHandler(this.btnErrors_CheckedChanged);
            // 
            // ucLogDisplay
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.grdLogs);
            this.Controls.Add(this.pnlView);
            this.Name = "ucLogDisplay";
            this.Size = new System.Drawing.Size(669, 410);
            ((System.ComponentModel.ISupportInitialize)(this.grdLogs)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.grvLogs)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ripeLevel)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ilLogs)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pnlView)).EndInit();
            this.pnlView.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion
        private DevExpress.XtraGrid.GridControl grdLogs;
        private DevExpress.XtraGrid.Views.Grid.GridView grvLogs;
        private DevExpress.XtraGrid.Columns.GridColumn colLevel;
        private DevExpress.XtraGrid.Columns.GridColumn colDate;
        private DevExpress.XtraGrid.Columns.GridColumn colMessage;
        private DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit ripeLevel;
        private DevExpress.Utils.ImageCollection ilLogs;
        private DevExpress.XtraEditors.PanelControl pnlView;
        private DevExpress.XtraEditors.CheckButton btnErrors;
        private DevExpress.XtraEditors.CheckButton btnDebugs;
        private DevExpress.XtraEditors.CheckButton btnInfos;
        private DevExpress.XtraEditors.CheckButton btnWarnings;
    }
}
