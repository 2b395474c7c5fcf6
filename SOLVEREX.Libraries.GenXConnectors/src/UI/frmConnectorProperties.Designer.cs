using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace SOLVEREX.Libraries.GenXConnectors.UI
{
    public partial class frmConnectorProperties : Form
    {

        #region Windows Form Designer generated code



        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components is object)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        private IContainer components;
        internal Panel pnlTop;
        internal Label lblInfo;
        internal Panel pnlName;
        private Button cmdBaseFinish;
        private Button cmdBaseCancel;
        private TabPage tpConfig;
        private Panel pnlBaseButtons;
        private TabControl tbsMain;
        internal ImageList il16;
        internal TabPage tpPreview;
        internal DataGridView dvPreview;
        private Button btnPreview;
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmConnectorProperties));
            this.pnlTop = new System.Windows.Forms.Panel();
            this.lblInfo = new System.Windows.Forms.Label();
            this.pnlName = new System.Windows.Forms.Panel();
            this.pnlBaseButtons = new System.Windows.Forms.Panel();
            this.btnPreview = new System.Windows.Forms.Button();
            this.btnPreview.Click += new System.EventHandler(this.btnPreview_Click);
            this.cmdBaseFinish = new System.Windows.Forms.Button();
            this.cmdBaseFinish.Click += new System.EventHandler(this.cmdBaseFinish_Click);
            this.cmdBaseCancel = new System.Windows.Forms.Button();
            this.tbsMain = new System.Windows.Forms.TabControl();
            this.tbsMain.SelectedIndexChanged += new System.EventHandler(this.tbsMain_SelectedIndexChanged);
            this.tpConfig = new System.Windows.Forms.TabPage();
            this.tpPreview = new System.Windows.Forms.TabPage();
            this.dvPreview = new System.Windows.Forms.DataGridView();
            this.il16 = new System.Windows.Forms.ImageList(this.components);
            this.pnlTop.SuspendLayout();
            this.pnlBaseButtons.SuspendLayout();
            this.tbsMain.SuspendLayout();
            this.tpPreview.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dvPreview)).BeginInit();
            this.SuspendLayout();

            // 
            // pnlTop
            // 
            this.pnlTop.BackColor = System.Drawing.Color.DimGray;
            this.pnlTop.Controls.Add(this.lblInfo);
            this.pnlTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlTop.Location = new System.Drawing.Point(0, 0);
            this.pnlTop.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.pnlTop.Name = "pnlTop";
            this.pnlTop.Size = new System.Drawing.Size(901, 60);
            this.pnlTop.TabIndex = 34;
            // 
            // lblInfo
            // 
            this.lblInfo.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.lblInfo.BackColor = System.Drawing.Color.Transparent;
            this.lblInfo.Font = new System.Drawing.Font("Verdana", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblInfo.ForeColor = System.Drawing.Color.White;
            this.lblInfo.Location = new System.Drawing.Point(14, 11);
            this.lblInfo.Name = "lblInfo";
            this.lblInfo.Size = new System.Drawing.Size(873, 34);
            this.lblInfo.TabIndex = 3;
            this.lblInfo.Text = "Use the options below to configure how the iVAC Data Connector will find and impo" + "rt data.";
            // 
            // pnlName
            // 
            this.pnlName.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlName.Location = new System.Drawing.Point(0, 60);
            this.pnlName.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.pnlName.Name = "pnlName";
            this.pnlName.Size = new System.Drawing.Size(901, 10);
            this.pnlName.TabIndex = 35;
            // 
            // pnlBaseButtons
            // 
            this.pnlBaseButtons.Controls.Add(this.btnPreview);
            this.pnlBaseButtons.Controls.Add(this.cmdBaseFinish);
            this.pnlBaseButtons.Controls.Add(this.cmdBaseCancel);
            this.pnlBaseButtons.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlBaseButtons.Location = new System.Drawing.Point(0, 614);
            this.pnlBaseButtons.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.pnlBaseButtons.Name = "_pnlBaseButtons";
            this.pnlBaseButtons.Size = new System.Drawing.Size(901, 41);
            this.pnlBaseButtons.TabIndex = 36;
            // 
            // btnPreview
            // 
            this.btnPreview.BackColor = System.Drawing.SystemColors.Control;
            this.btnPreview.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.btnPreview.Location = new System.Drawing.Point(7, 7);
            this.btnPreview.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.btnPreview.Name = "btnPreview";
            this.btnPreview.Size = new System.Drawing.Size(87, 26);
            this.btnPreview.TabIndex = 30;
            this.btnPreview.Text = "&Preview";
            this.btnPreview.UseVisualStyleBackColor = false;
            // 
            // cmdBaseFinish
            // 
            this.cmdBaseFinish.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            this.cmdBaseFinish.BackColor = System.Drawing.SystemColors.Control;
            this.cmdBaseFinish.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.cmdBaseFinish.Location = new System.Drawing.Point(713, 7);
            this.cmdBaseFinish.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.cmdBaseFinish.Name = "cmdBaseFinish";
            this.cmdBaseFinish.Size = new System.Drawing.Size(87, 26);
            this.cmdBaseFinish.TabIndex = 30;
            this.cmdBaseFinish.Text = "&Finish";
            this.cmdBaseFinish.UseVisualStyleBackColor = false;
            // 
            // cmdBaseCancel
            // 
            this.cmdBaseCancel.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            this.cmdBaseCancel.BackColor = System.Drawing.SystemColors.Control;
            this.cmdBaseCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.cmdBaseCancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.cmdBaseCancel.Location = new System.Drawing.Point(806, 7);
            this.cmdBaseCancel.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.cmdBaseCancel.Name = "cmdBaseCancel";
            this.cmdBaseCancel.Size = new System.Drawing.Size(87, 26);
            this.cmdBaseCancel.TabIndex = 28;
            this.cmdBaseCancel.Text = "&Cancel";
            this.cmdBaseCancel.UseVisualStyleBackColor = false;
            // 
            // tbsMain
            // 
            this.tbsMain.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.tbsMain.Controls.Add(this.tpConfig);
            this.tbsMain.Controls.Add(this.tpPreview);
            this.tbsMain.ImageList = this.il16;
            this.tbsMain.ItemSize = new System.Drawing.Size(108, 32);
            this.tbsMain.Location = new System.Drawing.Point(0, 70);
            this.tbsMain.Name = "_tbsMain";
            this.tbsMain.SelectedIndex = 0;
            this.tbsMain.Size = new System.Drawing.Size(901, 544);
            this.tbsMain.SizeMode = System.Windows.Forms.TabSizeMode.Fixed;
            this.tbsMain.TabIndex = 37;
            // 
            // tpConfig
            // 
            this.tpConfig.AutoScroll = true;
            this.tpConfig.ImageIndex = 0;
            this.tpConfig.Location = new System.Drawing.Point(4, 36);
            this.tpConfig.Name = "_tpConfig";
            this.tpConfig.Padding = new System.Windows.Forms.Padding(3);
            this.tpConfig.Size = new System.Drawing.Size(893, 504);
            this.tpConfig.TabIndex = 0;
            this.tpConfig.Text = "Configuration";
            this.tpConfig.UseVisualStyleBackColor = true;
            // 
            // tpPreview
            // 
            this.tpPreview.Controls.Add(this.dvPreview);
            this.tpPreview.ImageIndex = 1;
            this.tpPreview.Location = new System.Drawing.Point(4, 36);
            this.tpPreview.Name = "tpPreview";
            this.tpPreview.Padding = new System.Windows.Forms.Padding(3);
            this.tpPreview.Size = new System.Drawing.Size(893, 504);
            this.tpPreview.TabIndex = 1;
            this.tpPreview.Text = "Preview";
            this.tpPreview.UseVisualStyleBackColor = true;
            // 
            // dvPreview
            // 
            this.dvPreview.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dvPreview.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dvPreview.Location = new System.Drawing.Point(3, 3);
            this.dvPreview.Name = "dvPreview";
            this.dvPreview.ReadOnly = true;
            this.dvPreview.Size = new System.Drawing.Size(887, 498);
            this.dvPreview.TabIndex = 0;
            // 
            // il16
            // 
            this.il16.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("il16.ImageStream")));
            this.il16.TransparentColor = System.Drawing.Color.Transparent;
            this.il16.Images.SetKeyName(0, "PropertiesHS.png");
            this.il16.Images.SetKeyName(1, "ShowData.png");
            // 
            // frmConnectorProperties
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 15F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(901, 655);
            this.Controls.Add(this.tbsMain);
            this.Controls.Add(this.pnlName);
            this.Controls.Add(this.pnlTop);
            this.Controls.Add(this.pnlBaseButtons);
            this.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.MinimumSize = new System.Drawing.Size(581, 276);
            this.Name = "frmConnectorProperties";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "iVAC Data Connector Properties";
            this.pnlTop.ResumeLayout(false);
            this.pnlBaseButtons.ResumeLayout(false);
            this.tbsMain.ResumeLayout(false);
            this.tpPreview.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dvPreview)).EndInit();
            this.Load += new System.EventHandler(this.frmConnectorPropertiesBase_Load);
            this.ResumeLayout(false);

        }

        #endregion

    }
}
