using System;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace SOLVEREX.Libraries.PlotAnythingCommon.UI
{
    public partial class frmSpecialOpen2
    {
        private System.ComponentModel.IContainer components;

        [System.Diagnostics.DebuggerNonUserCode()]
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

        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(frmSpecialOpen2));
            lblInfo = new Label();
            lblVersion = new Label();
            Label1 = new Label();
            lblLogo = new Label();
            PictureBox3 = new PictureBox();
            PictureBox2 = new PictureBox();
            PictureBox1 = new PictureBox();
            lnkStartNew = new LinkLabel();
            picClose = new PictureBox();
            lblWelcome = new Label();
            Label3 = new Label();
            lblRecent = new Label();
            lnkRecent = new LinkLabel();
            lnkBrowse = new LinkLabel();
            Panel1 = new Panel();
            ((System.ComponentModel.ISupportInitialize)PictureBox3).BeginInit();
            ((System.ComponentModel.ISupportInitialize)PictureBox2).BeginInit();
            ((System.ComponentModel.ISupportInitialize)PictureBox1).BeginInit();
            ((System.ComponentModel.ISupportInitialize)picClose).BeginInit();
            Panel1.SuspendLayout();
            SuspendLayout();
            // 
            // lblInfo
            // 
            lblInfo.BackColor = Color.Transparent;
            lblInfo.Dock = DockStyle.Right;
            lblInfo.Font = new Font("Segoe UI", 12f, FontStyle.Bold, GraphicsUnit.Point, 0);
            lblInfo.ForeColor = Color.Gainsboro;
            lblInfo.ImageAlign = ContentAlignment.TopLeft;
            lblInfo.Location = new Point(180, 0);
            lblInfo.Name = "lblInfo";
            lblInfo.Size = new Size(334, 21);
            lblInfo.TabIndex = 19;
            lblInfo.Text = "Data Analysis Suite";
            lblInfo.TextAlign = ContentAlignment.MiddleRight;
            lblInfo.UseCompatibleTextRendering = true;
            // 
            // lblVersion
            // 
            lblVersion.BackColor = Color.Transparent;
            lblVersion.Dock = DockStyle.Left;
            lblVersion.Font = new Font("Segoe UI", 12f, FontStyle.Bold, GraphicsUnit.Point, 0);
            lblVersion.ForeColor = Color.Gainsboro;
            lblVersion.ImageAlign = ContentAlignment.TopLeft;
            lblVersion.Location = new Point(5, 0);
            lblVersion.Name = "lblVersion";
            lblVersion.Size = new Size(169, 21);
            lblVersion.TabIndex = 19;
            lblVersion.Text = "v 99.99.99";
            lblVersion.TextAlign = ContentAlignment.MiddleLeft;
            lblVersion.UseCompatibleTextRendering = true;
            // 
            // Label1
            // 
            Label1.BackColor = Color.Transparent;
            Label1.Location = new Point(77, 260);
            Label1.Name = "Label1";
            Label1.Size = new Size(413, 31);
            Label1.TabIndex = 33;
            Label1.Text = "Create a new file and populate it with data of your choosing.";
            // 
            // lblLogo
            // 
            lblLogo.BackColor = SystemColors.ControlDarkDark;
            lblLogo.Dock = DockStyle.Bottom;
            lblLogo.Font = new Font("Segoe UI", 26.25f, FontStyle.Bold, GraphicsUnit.Point, 0);
            lblLogo.ForeColor = Color.Gainsboro;
            lblLogo.Image = (Image)resources.GetObject("lblLogo.Image");
            lblLogo.ImageAlign = ContentAlignment.MiddleLeft;
            lblLogo.Location = new Point(0, 333);
            lblLogo.Name = "lblLogo";
            lblLogo.Size = new Size(519, 89);
            lblLogo.TabIndex = 27;
            lblLogo.TextAlign = ContentAlignment.BottomRight;
            lblLogo.UseCompatibleTextRendering = true;
            // 
            // PictureBox3
            // 
            PictureBox3.BackColor = Color.Transparent;
            PictureBox3.Image = (Image)resources.GetObject("PictureBox3.Image");
            PictureBox3.Location = new Point(16, 238);
            PictureBox3.Name = "PictureBox3";
            PictureBox3.Size = new Size(48, 48);
            PictureBox3.SizeMode = PictureBoxSizeMode.AutoSize;
            PictureBox3.TabIndex = 32;
            PictureBox3.TabStop = false;
            // 
            // PictureBox2
            // 
            PictureBox2.BackColor = Color.Transparent;
            PictureBox2.Image = (Image)resources.GetObject("PictureBox2.Image");
            PictureBox2.Location = new Point(16, 152);
            PictureBox2.Name = "PictureBox2";
            PictureBox2.Size = new Size(48, 48);
            PictureBox2.SizeMode = PictureBoxSizeMode.AutoSize;
            PictureBox2.TabIndex = 31;
            PictureBox2.TabStop = false;
            // 
            // PictureBox1
            // 
            PictureBox1.BackColor = Color.Transparent;
            PictureBox1.Image = (Image)resources.GetObject("PictureBox1.Image");
            PictureBox1.Location = new Point(16, 65);
            PictureBox1.Name = "PictureBox1";
            PictureBox1.Size = new Size(48, 48);
            PictureBox1.SizeMode = PictureBoxSizeMode.AutoSize;
            PictureBox1.TabIndex = 30;
            PictureBox1.TabStop = false;
            // 
            // lnkStartNew
            // 
            lnkStartNew.AutoSize = true;
            lnkStartNew.BackColor = Color.Transparent;
            lnkStartNew.Font = new Font("Segoe UI", 12f, FontStyle.Bold, GraphicsUnit.Point, 0);
            lnkStartNew.ForeColor = SystemColors.ControlText;
            lnkStartNew.LinkColor = SystemColors.ControlDarkDark;
            lnkStartNew.Location = new Point(69, 238);
            lnkStartNew.Name = "lnkStartNew";
            lnkStartNew.Size = new Size(141, 21);
            lnkStartNew.TabIndex = 22;
            lnkStartNew.TabStop = true;
            lnkStartNew.Text = "Create a new file.";
            lnkStartNew.LinkClicked += new LinkLabelLinkClickedEventHandler(lnkStartNew_LinkClicked);
            // 
            // picClose
            // 
            picClose.BackColor = SystemColors.ControlDarkDark;
            picClose.BorderStyle = BorderStyle.FixedSingle;
            picClose.Image = (Image)resources.GetObject("picClose.Image");
            picClose.Location = new Point(487, 12);
            picClose.Name = "picClose";
            picClose.Size = new Size(21, 19);
            picClose.SizeMode = PictureBoxSizeMode.CenterImage;
            picClose.TabIndex = 28;
            picClose.TabStop = false;
            picClose.Click += new EventHandler(picClose_Click);
            picClose.MouseEnter += new EventHandler(picClose_MouseEnter);
            picClose.MouseLeave += new EventHandler(picClose_MouseLeave);
            // 
            // lblWelcome
            // 
            lblWelcome.BackColor = SystemColors.ControlDarkDark;
            lblWelcome.Dock = DockStyle.Top;
            lblWelcome.Font = new Font("Segoe UI", 12f, FontStyle.Bold, GraphicsUnit.Point, 0);
            lblWelcome.ForeColor = Color.White;
            lblWelcome.ImageAlign = ContentAlignment.TopLeft;
            lblWelcome.Location = new Point(0, 0);
            lblWelcome.Name = "lblWelcome";
            lblWelcome.Padding = new Padding(5, 0, 0, 0);
            lblWelcome.Size = new Size(519, 44);
            lblWelcome.TabIndex = 29;
            lblWelcome.Text = "To get started choose, one of the options below.";
            lblWelcome.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // Label3
            // 
            Label3.BackColor = Color.Transparent;
            Label3.Location = new Point(77, 175);
            Label3.Name = "Label3";
            Label3.Size = new Size(413, 30);
            Label3.TabIndex = 26;
            Label3.Text = "Browse your computer for an existing file on your Computer or Network";
            // 
            // lblRecent
            // 
            lblRecent.AutoEllipsis = true;
            lblRecent.BackColor = Color.Transparent;
            lblRecent.Location = new Point(77, 92);
            lblRecent.Name = "lblRecent";
            lblRecent.Size = new Size(413, 41);
            lblRecent.TabIndex = 24;
            lblRecent.Text = "This will open the last file that was loaded prior to exiting the applicatiion. The most recently used file is {0}";
            // 
            // lnkRecent
            // 
            lnkRecent.AutoSize = true;
            lnkRecent.BackColor = Color.Transparent;
            lnkRecent.Font = new Font("Segoe UI", 12f, FontStyle.Bold, GraphicsUnit.Point, 0);
            lnkRecent.ForeColor = SystemColors.ControlText;
            lnkRecent.LinkColor = SystemColors.ControlDarkDark;
            lnkRecent.Location = new Point(70, 65);
            lnkRecent.Name = "lnkRecent";
            lnkRecent.Size = new Size(261, 21);
            lnkRecent.TabIndex = 23;
            lnkRecent.TabStop = true;
            lnkRecent.Text = "Open the most recently used file.";
            lnkRecent.LinkClicked += new LinkLabelLinkClickedEventHandler(lnkRecent_LinkClicked);
            // 
            // lnkBrowse
            // 
            lnkBrowse.AutoSize = true;
            lnkBrowse.BackColor = Color.Transparent;
            lnkBrowse.Font = new Font("Segoe UI", 12f, FontStyle.Bold, GraphicsUnit.Point, 0);
            lnkBrowse.ForeColor = SystemColors.ControlText;
            lnkBrowse.LinkColor = SystemColors.ControlDarkDark;
            lnkBrowse.Location = new Point(70, 151);
            lnkBrowse.Name = "lnkBrowse";
            lnkBrowse.Size = new Size(202, 21);
            lnkBrowse.TabIndex = 25;
            lnkBrowse.TabStop = true;
            lnkBrowse.Text = "Browse for a existing file.";
            lnkBrowse.LinkClicked += new LinkLabelLinkClickedEventHandler(lnkBrowse_LinkClicked);
            // 
            // Panel1
            // 
            Panel1.BackColor = SystemColors.ControlDarkDark;
            Panel1.Controls.Add(lblInfo);
            Panel1.Controls.Add(lblVersion);
            Panel1.Dock = DockStyle.Bottom;
            Panel1.Location = new Point(0, 422);
            Panel1.Name = "Panel1";
            Panel1.Padding = new Padding(5, 0, 5, 0);
            Panel1.Size = new Size(519, 21);
            Panel1.TabIndex = 34;
            // 
            // frmSpecialOpen2
            // 
            AutoScaleDimensions = new SizeF(6f, 13f);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new Size(519, 443);
            ControlBox = false;
            Controls.Add(Label1);
            Controls.Add(lblLogo);
            Controls.Add(PictureBox3);
            Controls.Add(PictureBox2);
            Controls.Add(PictureBox1);
            Controls.Add(lnkStartNew);
            Controls.Add(picClose);
            Controls.Add(lblWelcome);
            Controls.Add(Label3);
            Controls.Add(lblRecent);
            Controls.Add(lnkRecent);
            Controls.Add(lnkBrowse);
            Controls.Add(Panel1);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            Name = "frmSpecialOpen2";
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Load += new EventHandler(frmSpecialOpen_Load);
            ((System.ComponentModel.ISupportInitialize)PictureBox3).EndInit();
            ((System.ComponentModel.ISupportInitialize)PictureBox2).EndInit();
            ((System.ComponentModel.ISupportInitialize)PictureBox1).EndInit();
            ((System.ComponentModel.ISupportInitialize)picClose).EndInit();
            Panel1.ResumeLayout(false);
            ResumeLayout(false);
            PerformLayout();
        }

        internal Label lblInfo;
        internal Label lblVersion;
        internal Label Label1;
        internal Label lblLogo;
        internal PictureBox PictureBox3;
        internal PictureBox PictureBox2;
        internal PictureBox PictureBox1;
        internal LinkLabel lnkStartNew;
        internal PictureBox picClose;
        internal Label lblWelcome;
        internal Label Label3;
        internal Label lblRecent;
        internal LinkLabel lnkRecent;
        internal LinkLabel lnkBrowse;
        internal Panel Panel1;
    }
}
