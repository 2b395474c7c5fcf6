using System;
using System.Runtime.CompilerServices;

namespace SOLVEREX.Libraries.PlotAnythingCommon
{
	partial class frmAttributeFilter : System.Windows.Forms.Form
	{
		private System.ComponentModel.IContainer components;
		internal DevExpress.XtraLayout.LayoutControl lcMain;
		internal DevExpress.XtraLayout.LayoutControlGroup Root;
		internal DevExpress.XtraGrid.GridControl grdResults;
		internal DevExpress.XtraGrid.Views.Grid.GridView grvResults;
		internal DevExpress.Utils.Filtering.FilteringUIContext fuicMain;
		private System.Windows.Forms.Panel _pnlApplyFilter;
		private System.Windows.Forms.Button _cmdClearFilter;
		internal System.Windows.Forms.Label lblspacer2;
		internal System.Windows.Forms.Label lblspacer3;
		private System.Windows.Forms.Button _cmdOK;
		internal System.Windows.Forms.Label lblSpacer;
		private System.Windows.Forms.Button _cmdCancel;
		internal DevExpress.XtraEditors.GroupControl GroupControl1;
		internal DevExpress.XtraEditors.GroupControl grpResult;
		private DevExpress.XtraLayout.EmptySpaceItem emptySpaceItem1;
		private AttributeFilter attributeFilter;
		internal DevExpress.XtraEditors.GroupControl groupControl2;

		[System.Diagnostics.DebuggerNonUserCode]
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

		[System.Diagnostics.DebuggerStepThrough]
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.lcMain = new DevExpress.XtraLayout.LayoutControl();
			this.Root = new DevExpress.XtraLayout.LayoutControlGroup();
			this.emptySpaceItem1 = new DevExpress.XtraLayout.EmptySpaceItem();
			this.grdResults = new DevExpress.XtraGrid.GridControl();
			this.grvResults = new DevExpress.XtraGrid.Views.Grid.GridView();
			this.fuicMain = new DevExpress.Utils.Filtering.FilteringUIContext(this.components);
			this._pnlApplyFilter = new System.Windows.Forms.Panel();
			this._cmdClearFilter = new System.Windows.Forms.Button();
			this.lblspacer2 = new System.Windows.Forms.Label();
			this.lblspacer3 = new System.Windows.Forms.Label();
			this._cmdOK = new System.Windows.Forms.Button();
			this.lblSpacer = new System.Windows.Forms.Label();
			this._cmdCancel = new System.Windows.Forms.Button();
			this.GroupControl1 = new DevExpress.XtraEditors.GroupControl();
			this.grpResult = new DevExpress.XtraEditors.GroupControl();
			this.attributeFilter = new AttributeFilter();
			this.groupControl2 = new DevExpress.XtraEditors.GroupControl();
			((System.ComponentModel.ISupportInitialize)(this.lcMain)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.Root)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.emptySpaceItem1)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.grdResults)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.grvResults)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.fuicMain)).BeginInit();
			this._pnlApplyFilter.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.GroupControl1)).BeginInit();
			this.GroupControl1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.grpResult)).BeginInit();
			this.grpResult.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.groupControl2)).BeginInit();
			this.groupControl2.SuspendLayout();
			this.SuspendLayout();
			// 
			// lcMain
			// 
			this.lcMain.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lcMain.Location = new System.Drawing.Point(2, 23);
			this.lcMain.Name = "lcMain";
			this.lcMain.Root = this.Root;
			this.lcMain.Size = new System.Drawing.Size(324, 269);
			this.lcMain.TabIndex = 15;
			this.lcMain.Text = "LayoutControl1";
			// 
			// Root
			// 
			this.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.True;
			this.Root.GroupBordersVisible = false;
			this.Root.Items.AddRange(new DevExpress.XtraLayout.BaseLayoutItem[] { this.emptySpaceItem1 });
			this.Root.Name = "Root";
			this.Root.Size = new System.Drawing.Size(324, 269);
			this.Root.TextVisible = false;
			// 
			// emptySpaceItem1
			// 
			this.emptySpaceItem1.AllowHotTrack = false;
			this.emptySpaceItem1.Location = new System.Drawing.Point(0, 0);
			this.emptySpaceItem1.Name = "emptySpaceItem1";
			this.emptySpaceItem1.Size = new System.Drawing.Size(304, 249);
			this.emptySpaceItem1.TextSize = new System.Drawing.Size(0, 0);
			// 
			// grdResults
			// 
			this.grdResults.Dock = System.Windows.Forms.DockStyle.Fill;
			this.grdResults.Location = new System.Drawing.Point(2, 23);
			this.grdResults.MainView = this.grvResults;
			this.grdResults.Name = "grdResults";
			this.grdResults.Size = new System.Drawing.Size(350, 539);
			this.grdResults.TabIndex = 17;
			this.grdResults.ViewCollection.AddRange(new DevExpress.XtraGrid.Views.Base.BaseView[] { this.grvResults });
			// 
			// grvResults
			// 
			this.grvResults.GridControl = this.grdResults;
			this.grvResults.Name = "grvResults";
			this.grvResults.OptionsBehavior.ReadOnly = true;
			this.grvResults.OptionsFilter.ShowAllTableValuesInFilterPopup = true;
			this.grvResults.OptionsFind.ShowCloseButton = false;
			this.grvResults.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never;
			this.grvResults.OptionsView.ShowGroupPanel = false;
			this.grvResults.RowCountChanged += new System.EventHandler(this.grvResults_RowCountChanged);
			// 
			// fuicMain
			// 
			this.fuicMain.Client = this.grvResults;
			this.fuicMain.Control = this.lcMain;
			this.fuicMain.FilterCriteriaChanged += new DevExpress.Utils.Filtering.FilterCriteriaChangedEventHandler(this.fuicMain_FilterCriteriaChanged);
			this.fuicMain.FieldRetrieving += new System.EventHandler<DevExpress.Utils.Filtering.FilteringUIFieldRetrievingEventArgs>(this.fuicMain_FieldRetrieving);
			this.fuicMain.FieldRetrieved += new System.EventHandler<DevExpress.Utils.Filtering.FilteringUIFieldRetrievedEventArgs>(this.fuicMain_FieldRetrieved);
			// 
			// _pnlApplyFilter
			// 
			this._pnlApplyFilter.Controls.Add(this._cmdClearFilter);
			this._pnlApplyFilter.Controls.Add(this.lblspacer2);
			this._pnlApplyFilter.Controls.Add(this.lblspacer3);
			this._pnlApplyFilter.Controls.Add(this._cmdOK);
			this._pnlApplyFilter.Controls.Add(this.lblSpacer);
			this._pnlApplyFilter.Controls.Add(this._cmdCancel);
			this._pnlApplyFilter.Dock = System.Windows.Forms.DockStyle.Bottom;
			this._pnlApplyFilter.Location = new System.Drawing.Point(7, 581);
			this._pnlApplyFilter.Name = "_pnlApplyFilter";
			this._pnlApplyFilter.Padding = new System.Windows.Forms.Padding(3);
			this._pnlApplyFilter.Size = new System.Drawing.Size(691, 31);
			this._pnlApplyFilter.TabIndex = 18;
			// 
			// _cmdClearFilter
			// 
			this._cmdClearFilter.Dock = System.Windows.Forms.DockStyle.Right;
			this._cmdClearFilter.Location = new System.Drawing.Point(431, 3);
			this._cmdClearFilter.Name = "_cmdClearFilter";
			this._cmdClearFilter.Size = new System.Drawing.Size(72, 25);
			this._cmdClearFilter.TabIndex = 0;
			this._cmdClearFilter.Text = "Clear Filter";
			this._cmdClearFilter.UseVisualStyleBackColor = true;
			this._cmdClearFilter.Click += new System.EventHandler(this.cmdClearFilter_Click);
			// 
			// lblspacer2
			// 
			this.lblspacer2.Dock = System.Windows.Forms.DockStyle.Right;
			this.lblspacer2.Location = new System.Drawing.Point(503, 3);
			this.lblspacer2.Name = "lblspacer2";
			this.lblspacer2.Size = new System.Drawing.Size(31, 25);
			this.lblspacer2.TabIndex = 5;
			this.lblspacer2.Text = " ";
			// 
			// lblspacer3
			// 
			this.lblspacer3.Dock = System.Windows.Forms.DockStyle.Right;
			this.lblspacer3.Location = new System.Drawing.Point(534, 3);
			this.lblspacer3.Name = "lblspacer3";
			this.lblspacer3.Size = new System.Drawing.Size(5, 25);
			this.lblspacer3.TabIndex = 6;
			this.lblspacer3.Text = " ";
			// 
			// _cmdOK
			// 
			this._cmdOK.Dock = System.Windows.Forms.DockStyle.Right;
			this._cmdOK.Location = new System.Drawing.Point(539, 3);
			this._cmdOK.Name = "_cmdOK";
			this._cmdOK.Size = new System.Drawing.Size(72, 25);
			this._cmdOK.TabIndex = 3;
			this._cmdOK.Text = "&OK";
			this._cmdOK.UseVisualStyleBackColor = true;
			this._cmdOK.Click += new System.EventHandler(this.cmdOK_Click);
			// 
			// lblSpacer
			// 
			this.lblSpacer.Dock = System.Windows.Forms.DockStyle.Right;
			this.lblSpacer.Location = new System.Drawing.Point(611, 3);
			this.lblSpacer.Name = "lblSpacer";
			this.lblSpacer.Size = new System.Drawing.Size(5, 25);
			this.lblSpacer.TabIndex = 4;
			this.lblSpacer.Text = " ";
			// 
			// _cmdCancel
			// 
			this._cmdCancel.Dock = System.Windows.Forms.DockStyle.Right;
			this._cmdCancel.Location = new System.Drawing.Point(616, 3);
			this._cmdCancel.Name = "_cmdCancel";
			this._cmdCancel.Size = new System.Drawing.Size(72, 25);
			this._cmdCancel.TabIndex = 4;
			this._cmdCancel.Text = "&Cancel";
			this._cmdCancel.UseVisualStyleBackColor = true;
			this._cmdCancel.Click += new System.EventHandler(this.cmdCancel_Click);
			// 
			// GroupControl1
			// 
			this.GroupControl1.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
			this.GroupControl1.Controls.Add(this.lcMain);
			this.GroupControl1.Location = new System.Drawing.Point(10, 10);
			this.GroupControl1.Name = "GroupControl1";
			this.GroupControl1.Size = new System.Drawing.Size(328, 294);
			this.GroupControl1.TabIndex = 19;
			this.GroupControl1.Text = "Basic Filter";
			// 
			// grpResult
			// 
			this.grpResult.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
			this.grpResult.Controls.Add(this.grdResults);
			this.grpResult.Location = new System.Drawing.Point(344, 10);
			this.grpResult.Name = "grpResult";
			this.grpResult.Size = new System.Drawing.Size(354, 564);
			this.grpResult.TabIndex = 20;
			this.grpResult.Text = "Attribute Data Result";
			// 
			// attributeFilter
			// 
			this.attributeFilter.CurrentFilterString = "";
			this.attributeFilter.Dock = System.Windows.Forms.DockStyle.Fill;
			this.attributeFilter.Location = new System.Drawing.Point(2, 23);
			this.attributeFilter.Name = "attributeFilter";
			this.attributeFilter.Size = new System.Drawing.Size(324, 239);
			this.attributeFilter.TabIndex = 21;
			this.attributeFilter.ApplyFilter += new AttributeFilter.ApplyFilterEventHandler(this.attributeFilter_ApplyFilter);
			// 
			// groupControl2
			// 
			this.groupControl2.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
			this.groupControl2.Controls.Add(this.attributeFilter);
			this.groupControl2.Location = new System.Drawing.Point(8, 310);
			this.groupControl2.Name = "groupControl2";
			this.groupControl2.Size = new System.Drawing.Size(328, 264);
			this.groupControl2.TabIndex = 19;
			this.groupControl2.Text = "Custom Filter";
			// 
			// frmAttributeFilter
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(705, 612);
			this.Controls.Add(this.grpResult);
			this.Controls.Add(this.groupControl2);
			this.Controls.Add(this.GroupControl1);
			this.Controls.Add(this._pnlApplyFilter);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.MinimizeBox = false;
			this.Name = "frmAttributeFilter";
			this.Padding = new System.Windows.Forms.Padding(7, 7, 7, 0);
			this.ShowIcon = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Attribute Filter";
			this.Shown += new System.EventHandler(this.frmAttributeFilter_Shown);
			((System.ComponentModel.ISupportInitialize)(this.lcMain)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.Root)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.emptySpaceItem1)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.grdResults)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.grvResults)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.fuicMain)).EndInit();
			this._pnlApplyFilter.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.GroupControl1)).EndInit();
			this.GroupControl1.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.grpResult)).EndInit();
			this.grpResult.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.groupControl2)).EndInit();
			this.groupControl2.ResumeLayout(false);
			this.ResumeLayout(false);
		}

		protected internal virtual System.Windows.Forms.Panel pnlApplyFilter
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _pnlApplyFilter;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_pnlApplyFilter = value;
			}
		}

		protected internal virtual System.Windows.Forms.Button cmdClearFilter
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _cmdClearFilter;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_cmdClearFilter != null)
				{
					_cmdClearFilter.Click -= cmdClearFilter_Click;
				}
				_cmdClearFilter = value;
				if (_cmdClearFilter != null)
				{
					_cmdClearFilter.Click += cmdClearFilter_Click;
				}
			}
		}

		protected internal virtual System.Windows.Forms.Button cmdOK
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _cmdOK;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_cmdOK != null)
				{
					_cmdOK.Click -= cmdOK_Click;
				}
				_cmdOK = value;
				if (_cmdOK != null)
				{
					_cmdOK.Click += cmdOK_Click;
				}
			}
		}

		protected internal virtual System.Windows.Forms.Button cmdCancel
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _cmdCancel;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_cmdCancel != null)
				{
					_cmdCancel.Click -= cmdCancel_Click;
				}
				_cmdCancel = value;
				if (_cmdCancel != null)
				{
					_cmdCancel.Click += cmdCancel_Click;
				}
			}
		}
	}
}
