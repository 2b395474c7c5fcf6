using System.Diagnostics;

namespace SOLVEREX.Libraries.PlotAnythingCommon.UI;

partial class frmDataSourceProperties
{
    private System.ComponentModel.IContainer components;
    internal System.Windows.Forms.TableLayoutPanel TableLayoutPanel1;
    internal DevExpress.XtraEditors.SimpleButton cmdOk;
    internal DevExpress.XtraEditors.SimpleButton cmdCancel;
    private DevExpress.XtraEditors.TextEdit txtDataSourceName;
    internal DevExpress.XtraEditors.LabelControl Label3;
    internal DevExpress.XtraEditors.LabelControl Label4;
    internal DevExpress.XtraEditors.LabelControl lblLastUpdated;
    internal System.Windows.Forms.CheckBox chkAutoRefresh;
    internal DevExpress.XtraVerticalGrid.PropertyGridControl pg;
    internal DevExpress.XtraEditors.LabelControl Label6;
    internal DevExpress.XtraEditors.CheckEdit chkAutoReloadEnabled;
    internal System.Windows.Forms.NumericUpDown nudHours;
    internal DevExpress.XtraEditors.LabelControl Label8;
    internal DevExpress.XtraEditors.LabelControl Label9;
    internal System.Windows.Forms.NumericUpDown nudMinutes;
    internal DevExpress.XtraEditors.LabelControl Label10;
    internal System.Windows.Forms.NumericUpDown nudSeconds;
    internal DevExpress.XtraEditors.LabelControl Label7;
    internal System.Windows.Forms.NumericUpDown nudServerHours;
    internal DevExpress.XtraEditors.LabelControl Label11;
    internal DevExpress.XtraEditors.LabelControl Label12;
    internal System.Windows.Forms.NumericUpDown nudServerDays;
    internal System.Windows.Forms.NumericUpDown nudServerMinues;
    internal DevExpress.XtraEditors.LabelControl Label13;
    internal DevExpress.XtraEditors.LabelControl Label14;
    internal DevExpress.XtraEditors.GroupControl GroupControl1;
    internal DevExpress.XtraEditors.GroupControl grpInterval;
    internal DevExpress.XtraEditors.GroupControl GroupControl2;
    internal DevExpress.XtraEditors.SimpleButton btnConnectorProps;
    internal DevExpress.XtraEditors.SimpleButton btnNewConnector;

    [DebuggerNonUserCode]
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

    [DebuggerStepThrough]
    private void InitializeComponent()
    {
        var resources = new System.ComponentModel.ComponentResourceManager(typeof(frmDataSourceProperties));
        TableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
        cmdOk = new DevExpress.XtraEditors.SimpleButton();
        cmdCancel = new DevExpress.XtraEditors.SimpleButton();
        txtDataSourceName = new DevExpress.XtraEditors.TextEdit();
        Label3 = new DevExpress.XtraEditors.LabelControl();
        Label4 = new DevExpress.XtraEditors.LabelControl();
        lblLastUpdated = new DevExpress.XtraEditors.LabelControl();
        chkAutoRefresh = new System.Windows.Forms.CheckBox();
        pg = new DevExpress.XtraVerticalGrid.PropertyGridControl();
        Label6 = new DevExpress.XtraEditors.LabelControl();
        chkAutoReloadEnabled = new DevExpress.XtraEditors.CheckEdit();
        nudHours = new System.Windows.Forms.NumericUpDown();
        Label8 = new DevExpress.XtraEditors.LabelControl();
        Label9 = new DevExpress.XtraEditors.LabelControl();
        nudMinutes = new System.Windows.Forms.NumericUpDown();
        Label10 = new DevExpress.XtraEditors.LabelControl();
        nudSeconds = new System.Windows.Forms.NumericUpDown();
        Label7 = new DevExpress.XtraEditors.LabelControl();
        nudServerHours = new System.Windows.Forms.NumericUpDown();
        Label11 = new DevExpress.XtraEditors.LabelControl();
        Label12 = new DevExpress.XtraEditors.LabelControl();
        nudServerDays = new System.Windows.Forms.NumericUpDown();
        nudServerMinues = new System.Windows.Forms.NumericUpDown();
        Label13 = new DevExpress.XtraEditors.LabelControl();
        Label14 = new DevExpress.XtraEditors.LabelControl();
        GroupControl1 = new DevExpress.XtraEditors.GroupControl();
        grpInterval = new DevExpress.XtraEditors.GroupControl();
        GroupControl2 = new DevExpress.XtraEditors.GroupControl();
        btnNewConnector = new DevExpress.XtraEditors.SimpleButton();
        btnConnectorProps = new DevExpress.XtraEditors.SimpleButton();
        TableLayoutPanel1.SuspendLayout();
        ((System.ComponentModel.ISupportInitialize)txtDataSourceName.Properties).BeginInit();
        ((System.ComponentModel.ISupportInitialize)pg).BeginInit();
        ((System.ComponentModel.ISupportInitialize)chkAutoReloadEnabled.Properties).BeginInit();
        ((System.ComponentModel.ISupportInitialize)nudHours).BeginInit();
        ((System.ComponentModel.ISupportInitialize)nudMinutes).BeginInit();
        ((System.ComponentModel.ISupportInitialize)nudSeconds).BeginInit();
        ((System.ComponentModel.ISupportInitialize)nudServerHours).BeginInit();
        ((System.ComponentModel.ISupportInitialize)nudServerDays).BeginInit();
        ((System.ComponentModel.ISupportInitialize)nudServerMinues).BeginInit();
        ((System.ComponentModel.ISupportInitialize)GroupControl1).BeginInit();
        GroupControl1.SuspendLayout();
        ((System.ComponentModel.ISupportInitialize)grpInterval).BeginInit();
        grpInterval.SuspendLayout();
        ((System.ComponentModel.ISupportInitialize)GroupControl2).BeginInit();
        GroupControl2.SuspendLayout();
        SuspendLayout();
        //
        // TableLayoutPanel1
        //
        TableLayoutPanel1.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
        TableLayoutPanel1.ColumnCount = 2;
        TableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50f));
        TableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50f));
        TableLayoutPanel1.Controls.Add(cmdOk, 0, 0);
        TableLayoutPanel1.Controls.Add(cmdCancel, 1, 0);
        TableLayoutPanel1.Location = new System.Drawing.Point(400, 559);
        TableLayoutPanel1.Name = "TableLayoutPanel1";
        TableLayoutPanel1.RowCount = 1;
        TableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50f));
        TableLayoutPanel1.Size = new System.Drawing.Size(173, 29);
        TableLayoutPanel1.TabIndex = 1;
        //
        // cmdOk
        //
        cmdOk.Anchor = System.Windows.Forms.AnchorStyles.None;
        cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK;
        cmdOk.Location = new System.Drawing.Point(5, 3);
        cmdOk.Name = "cmdOk";
        cmdOk.Size = new System.Drawing.Size(75, 23);
        cmdOk.TabIndex = 0;
        cmdOk.Text = "OK";
        cmdOk.Click += cmdOk_Click;
        //
        // cmdCancel
        //
        cmdCancel.Anchor = System.Windows.Forms.AnchorStyles.None;
        cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
        cmdCancel.Location = new System.Drawing.Point(92, 3);
        cmdCancel.Name = "cmdCancel";
        cmdCancel.Size = new System.Drawing.Size(75, 23);
        cmdCancel.TabIndex = 1;
        cmdCancel.Text = "Cancel";
        //
        // txtDataSourceName
        //
        txtDataSourceName.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
        txtDataSourceName.Location = new System.Drawing.Point(116, 68);
        txtDataSourceName.Name = "txtDataSourceName";
        txtDataSourceName.Size = new System.Drawing.Size(449, 20);
        txtDataSourceName.TabIndex = 22;
        txtDataSourceName.TextChanged += txtDataSourceName_TextChanged;
        //
        // Label3
        //
        Label3.Location = new System.Drawing.Point(9, 71);
        Label3.Name = "Label3";
        Label3.Size = new System.Drawing.Size(89, 13);
        Label3.TabIndex = 21;
        Label3.Text = "Data Source Name";
        //
        // Label4
        //
        Label4.Location = new System.Drawing.Point(9, 46);
        Label4.Name = "Label4";
        Label4.Size = new System.Drawing.Size(64, 13);
        Label4.TabIndex = 32;
        Label4.Text = "Last Updated";
        //
        // lblLastUpdated
        //
        lblLastUpdated.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
        lblLastUpdated.Appearance.FontStyleDelta = System.Drawing.FontStyle.Bold;
        lblLastUpdated.Appearance.Options.UseFont = true;
        lblLastUpdated.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal;
        lblLastUpdated.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple;
        lblLastUpdated.Location = new System.Drawing.Point(116, 42);
        lblLastUpdated.Name = "lblLastUpdated";
        lblLastUpdated.Padding = new System.Windows.Forms.Padding(5, 0, 0, 0);
        lblLastUpdated.Size = new System.Drawing.Size(449, 20);
        lblLastUpdated.TabIndex = 33;
        lblLastUpdated.Text = "Unknown";
        //
        // chkAutoRefresh
        //
        chkAutoRefresh.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left;
        chkAutoRefresh.AutoSize = true;
        chkAutoRefresh.Location = new System.Drawing.Point(10, 566);
        chkAutoRefresh.Name = "chkAutoRefresh";
        chkAutoRefresh.Size = new System.Drawing.Size(220, 17);
        chkAutoRefresh.TabIndex = 34;
        chkAutoRefresh.Text = "Refresh the Data Source after closing.";
        chkAutoRefresh.UseVisualStyleBackColor = true;
        //
        // pg
        //
        pg.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
        pg.Cursor = System.Windows.Forms.Cursors.Default;
        pg.Enabled = false;
        pg.Font = new System.Drawing.Font("Segoe UI", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
        pg.Location = new System.Drawing.Point(5, 36);
        pg.Name = "pg";
        pg.OptionsBehavior.EditorShowMode = DevExpress.Utils.EditorShowMode.Click;
        pg.OptionsView.AllowReadOnlyRowAppearance = DevExpress.Utils.DefaultBoolean.True;
        pg.OptionsView.FixRowHeaderPanelWidth = true;
        pg.OptionsView.MinRowAutoHeight = 24;
        pg.OptionsView.ShowRootLevelIndent = false;
        pg.RecordWidth = 164;
        pg.RowHeaderWidth = 36;
        pg.Size = new System.Drawing.Size(560, 200);
        pg.TabIndex = 36;
        //
        // Label6
        //
        Label6.Location = new System.Drawing.Point(9, 95);
        Label6.Name = "Label6";
        Label6.Size = new System.Drawing.Size(59, 13);
        Label6.TabIndex = 38;
        Label6.Text = "Auto Reload";
        //
        // chkAutoReloadEnabled
        //
        chkAutoReloadEnabled.Location = new System.Drawing.Point(116, 94);
        chkAutoReloadEnabled.Name = "chkAutoReloadEnabled";
        chkAutoReloadEnabled.Properties.Caption = "Enabled";
        chkAutoReloadEnabled.Size = new System.Drawing.Size(64, 20);
        chkAutoReloadEnabled.TabIndex = 39;
        chkAutoReloadEnabled.CheckedChanged += chkAutoReloadEnabled_CheckedChanged;
        //
        // nudHours
        //
        nudHours.Location = new System.Drawing.Point(5, 36);
        nudHours.Maximum = new decimal(new int[] { 72, 0, 0, 0 });
        nudHours.Name = "nudHours";
        nudHours.Size = new System.Drawing.Size(38, 21);
        nudHours.TabIndex = 41;
        nudHours.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
        //
        // Label8
        //
        Label8.Location = new System.Drawing.Point(47, 38);
        Label8.Name = "Label8";
        Label8.Size = new System.Drawing.Size(27, 13);
        Label8.TabIndex = 42;
        Label8.Text = "hours";
        //
        // Label9
        //
        Label9.Location = new System.Drawing.Point(130, 38);
        Label9.Name = "Label9";
        Label9.Size = new System.Drawing.Size(37, 13);
        Label9.TabIndex = 44;
        Label9.Text = "minutes";
        //
        // nudMinutes
        //
        nudMinutes.Location = new System.Drawing.Point(86, 36);
        nudMinutes.Maximum = new decimal(new int[] { 59, 0, 0, 0 });
        nudMinutes.Name = "nudMinutes";
        nudMinutes.Size = new System.Drawing.Size(38, 21);
        nudMinutes.TabIndex = 43;
        nudMinutes.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
        nudMinutes.Value = new decimal(new int[] { 5, 0, 0, 0 });
        //
        // Label10
        //
        Label10.Location = new System.Drawing.Point(228, 38);
        Label10.Name = "Label10";
        Label10.Size = new System.Drawing.Size(39, 13);
        Label10.TabIndex = 46;
        Label10.Text = "seconds";
        //
        // nudSeconds
        //
        nudSeconds.Location = new System.Drawing.Point(184, 36);
        nudSeconds.Maximum = new decimal(new int[] { 59, 0, 0, 0 });
        nudSeconds.Name = "nudSeconds";
        nudSeconds.Size = new System.Drawing.Size(38, 21);
        nudSeconds.TabIndex = 45;
        nudSeconds.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
        nudSeconds.Value = new decimal(new int[] { 5, 0, 0, 0 });
        //
        // Label7
        //
        Label7.Location = new System.Drawing.Point(9, 198);
        Label7.Name = "Label7";
        Label7.Size = new System.Drawing.Size(93, 13);
        Label7.TabIndex = 48;
        Label7.Text = "Data Validity Period";
        //
        // nudServerHours
        //
        nudServerHours.Location = new System.Drawing.Point(189, 196);
        nudServerHours.Maximum = new decimal(new int[] { 23, 0, 0, 0 });
        nudServerHours.Name = "nudServerHours";
        nudServerHours.Size = new System.Drawing.Size(38, 21);
        nudServerHours.TabIndex = 47;
        nudServerHours.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
        //
        // Label11
        //
        Label11.Location = new System.Drawing.Point(157, 200);
        Label11.Name = "Label11";
        Label11.Size = new System.Drawing.Size(23, 13);
        Label11.TabIndex = 52;
        Label11.Text = "days";
        //
        // Label12
        //
        Label12.Location = new System.Drawing.Point(233, 200);
        Label12.Name = "Label12";
        Label12.Size = new System.Drawing.Size(27, 13);
        Label12.TabIndex = 48;
        Label12.Text = "hours";
        //
        // nudServerDays
        //
        nudServerDays.Location = new System.Drawing.Point(116, 196);
        nudServerDays.Maximum = new decimal(new int[] { 365, 0, 0, 0 });
        nudServerDays.Name = "nudServerDays";
        nudServerDays.Size = new System.Drawing.Size(38, 21);
        nudServerDays.TabIndex = 51;
        nudServerDays.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
        nudServerDays.Value = new decimal(new int[] { 5, 0, 0, 0 });
        //
        // nudServerMinues
        //
        nudServerMinues.Location = new System.Drawing.Point(269, 196);
        nudServerMinues.Maximum = new decimal(new int[] { 59, 0, 0, 0 });
        nudServerMinues.Name = "nudServerMinues";
        nudServerMinues.Size = new System.Drawing.Size(38, 21);
        nudServerMinues.TabIndex = 49;
        nudServerMinues.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
        //
        // Label13
        //
        Label13.Location = new System.Drawing.Point(313, 198);
        Label13.Name = "Label13";
        Label13.Size = new System.Drawing.Size(37, 13);
        Label13.TabIndex = 50;
        Label13.Text = "minutes";
        //
        // Label14
        //
        Label14.Location = new System.Drawing.Point(112, 222);
        Label14.Name = "Label14";
        Label14.Size = new System.Drawing.Size(424, 13);
        Label14.TabIndex = 53;
        Label14.Text = "Determines how often the GenXPlot Server will automatically reload data into the profile.";
        //
        // GroupControl1
        //
        GroupControl1.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
        GroupControl1.CaptionImageOptions.Image = (System.Drawing.Image)resources.GetObject("GroupControl1.CaptionImageOptions.Image");
        GroupControl1.Controls.Add(grpInterval);
        GroupControl1.Controls.Add(Label14);
        GroupControl1.Controls.Add(lblLastUpdated);
        GroupControl1.Controls.Add(nudServerHours);
        GroupControl1.Controls.Add(Label3);
        GroupControl1.Controls.Add(Label11);
        GroupControl1.Controls.Add(txtDataSourceName);
        GroupControl1.Controls.Add(Label7);
        GroupControl1.Controls.Add(Label4);
        GroupControl1.Controls.Add(Label12);
        GroupControl1.Controls.Add(Label13);
        GroupControl1.Controls.Add(Label6);
        GroupControl1.Controls.Add(nudServerDays);
        GroupControl1.Controls.Add(nudServerMinues);
        GroupControl1.Controls.Add(chkAutoReloadEnabled);
        GroupControl1.Location = new System.Drawing.Point(5, 5);
        GroupControl1.Name = "GroupControl1";
        GroupControl1.Size = new System.Drawing.Size(572, 257);
        GroupControl1.TabIndex = 54;
        GroupControl1.Text = "General";
        //
        // grpInterval
        //
        grpInterval.Controls.Add(nudHours);
        grpInterval.Controls.Add(Label10);
        grpInterval.Controls.Add(Label9);
        grpInterval.Controls.Add(Label8);
        grpInterval.Controls.Add(nudMinutes);
        grpInterval.Controls.Add(nudSeconds);
        grpInterval.Enabled = false;
        grpInterval.Location = new System.Drawing.Point(116, 117);
        grpInterval.Name = "grpInterval";
        grpInterval.Size = new System.Drawing.Size(449, 71);
        grpInterval.TabIndex = 0;
        grpInterval.Text = "Interval";
        //
        // GroupControl2
        //
        GroupControl2.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
        GroupControl2.CaptionImageOptions.Image = (System.Drawing.Image)resources.GetObject("GroupControl2.CaptionImageOptions.Image");
        GroupControl2.Controls.Add(btnNewConnector);
        GroupControl2.Controls.Add(btnConnectorProps);
        GroupControl2.Controls.Add(pg);
        GroupControl2.Location = new System.Drawing.Point(5, 268);
        GroupControl2.Name = "GroupControl2";
        GroupControl2.Size = new System.Drawing.Size(572, 285);
        GroupControl2.TabIndex = 55;
        GroupControl2.Text = "Data Connector";
        //
        // btnNewConnector
        //
        btnNewConnector.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left;
        btnNewConnector.ImageOptions.SvgImage = (DevExpress.Utils.Svg.SvgImage)resources.GetObject("btnNewConnector.ImageOptions.SvgImage");
        btnNewConnector.Location = new System.Drawing.Point(230, 242);
        btnNewConnector.Name = "btnNewConnector";
        btnNewConnector.Size = new System.Drawing.Size(210, 38);
        btnNewConnector.TabIndex = 38;
        btnNewConnector.Text = "Choose a different Connector";
        btnNewConnector.Click += btnNewConnector_Click;
        //
        // btnConnectorProps
        //
        btnConnectorProps.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left;
        btnConnectorProps.ImageOptions.SvgImage = (DevExpress.Utils.Svg.SvgImage)resources.GetObject("btnConnectorProps.ImageOptions.SvgImage");
        btnConnectorProps.Location = new System.Drawing.Point(5, 242);
        btnConnectorProps.Name = "btnConnectorProps";
        btnConnectorProps.Size = new System.Drawing.Size(210, 38);
        btnConnectorProps.TabIndex = 38;
        btnConnectorProps.Text = "Change Connector Properties";
        btnConnectorProps.Click += btnChangeProps_Click;
        //
        // frmDataSourceProperties
        //
        Appearance.Options.UseFont = true;
        AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
        ClientSize = new System.Drawing.Size(585, 600);
        Controls.Add(GroupControl2);
        Controls.Add(GroupControl1);
        Controls.Add(chkAutoRefresh);
        Controls.Add(TableLayoutPanel1);
        Font = new System.Drawing.Font("Segoe UI", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
        IconOptions.Icon = (System.Drawing.Icon)resources.GetObject("frmDataSourceProperties.IconOptions.Icon");
        IconOptions.SvgImage = (DevExpress.Utils.Svg.SvgImage)resources.GetObject("frmDataSourceProperties.IconOptions.SvgImage");
        MaximizeBox = false;
        Name = "frmDataSourceProperties";
        StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
        Text = "Data Source Properties";
        Load += frmDataSourceProperties_Load;
        TableLayoutPanel1.ResumeLayout(false);
        ((System.ComponentModel.ISupportInitialize)txtDataSourceName.Properties).EndInit();
        ((System.ComponentModel.ISupportInitialize)pg).EndInit();
        ((System.ComponentModel.ISupportInitialize)chkAutoReloadEnabled.Properties).EndInit();
        ((System.ComponentModel.ISupportInitialize)nudHours).EndInit();
        ((System.ComponentModel.ISupportInitialize)nudMinutes).EndInit();
        ((System.ComponentModel.ISupportInitialize)nudSeconds).EndInit();
        ((System.ComponentModel.ISupportInitialize)nudServerHours).EndInit();
        ((System.ComponentModel.ISupportInitialize)nudServerDays).EndInit();
        ((System.ComponentModel.ISupportInitialize)nudServerMinues).EndInit();
        ((System.ComponentModel.ISupportInitialize)GroupControl1).EndInit();
        GroupControl1.ResumeLayout(false);
        GroupControl1.PerformLayout();
        ((System.ComponentModel.ISupportInitialize)grpInterval).EndInit();
        grpInterval.ResumeLayout(false);
        grpInterval.PerformLayout();
        ((System.ComponentModel.ISupportInitialize)GroupControl2).EndInit();
        GroupControl2.ResumeLayout(false);
        ResumeLayout(false);
        PerformLayout();
    }
}
