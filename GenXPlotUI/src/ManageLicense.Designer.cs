using Microsoft.VisualBasic.CompilerServices;

using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Linq;
using System.Security.AccessControl;
using System.Security.Principal;
using System.Windows.Forms;

using DevExpress.Utils;
using DevExpress.Utils.Drawing;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Drawing;
using DevExpress.XtraEditors.Repository;
using FungusLic2.Lib;
using FungusLic2.Lib.Models;
using Melvevan.Libraries.VelviTia.UI.Licensing;

namespace GenXPlotUI
{
    [DesignerGenerated()]
    public partial class ManageLicense : XtraForm
    {

        // Form overrides dispose to clean up the component list.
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
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(ManageLicense));
            LabelControl1 = new LabelControl();
            txtSerNo = new TextEdit();
            SimpleButton1 = new SimpleButton();
            lnkCheck = new HyperlinkLabelControl();
            lnkActivate = new HyperlinkLabelControl();
            lnkDeactivate = new HyperlinkLabelControl();
            lnkReset = new HyperlinkLabelControl();
            chkManual = new CheckEdit();
            chkProxy = new CheckEdit();
            LabelControl2 = new LabelControl();
            LabelControl3 = new LabelControl();
            LabelControl4 = new LabelControl();
            LabelControl5 = new LabelControl();
            lblWarning = new LabelControl();
            txtLicenseName = new TextEdit();
            txtLicenseCompany = new TextEdit();
            txtLicenseExpiry = new TextEdit();
            LabelControl6 = new LabelControl();
            txtLicenseServer = new TextEdit();
            LabelControl7 = new LabelControl();
            ((System.ComponentModel.ISupportInitialize)txtSerNo.Properties).BeginInit();
            ((System.ComponentModel.ISupportInitialize)chkManual.Properties).BeginInit();
            ((System.ComponentModel.ISupportInitialize)chkProxy.Properties).BeginInit();
            ((System.ComponentModel.ISupportInitialize)txtLicenseName.Properties).BeginInit();
            ((System.ComponentModel.ISupportInitialize)txtLicenseCompany.Properties).BeginInit();
            ((System.ComponentModel.ISupportInitialize)txtLicenseExpiry.Properties).BeginInit();
            ((System.ComponentModel.ISupportInitialize)txtLicenseServer.Properties).BeginInit();
            SuspendLayout();
            // 
            // LabelControl1
            // 
            LabelControl1.Location = new Point(22, 33);
            LabelControl1.Name = "LabelControl1";
            LabelControl1.Size = new Size(66, 13);
            LabelControl1.TabIndex = 0;
            LabelControl1.Text = "Serial Number";
            // 
            // txtSerNo
            // 
            txtSerNo.DataBindings.Add(new System.Windows.Forms.Binding("EditValue", GenXPlotUI.Properties.Settings.Default, "SerialNumber", true, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged));
            txtSerNo.EditValue = GenXPlotUI.Properties.Settings.Default.SerialNumber;
            txtSerNo.Location = new Point(118, 30);
            txtSerNo.Name = "txtSerNo";
            txtSerNo.Size = new Size(544, 20);
            txtSerNo.TabIndex = 2;
            txtSerNo.EditValueChanged += new EventHandler(txtSerNo_EditValueChanged);
            // 
            // SimpleButton1
            // 
            SimpleButton1.DialogResult = DialogResult.OK;
            SimpleButton1.Location = new Point(587, 425);
            SimpleButton1.Name = "SimpleButton1";
            SimpleButton1.Size = new Size(75, 23);
            SimpleButton1.TabIndex = 3;
            SimpleButton1.Text = "&Close";
            // 
            // lnkCheck
            // 
            lnkCheck.Enabled = false;
            lnkCheck.ImageAlignToText = ImageAlignToText.LeftCenter;
            lnkCheck.ImageOptions.Alignment = ContentAlignment.MiddleLeft;
            lnkCheck.ImageOptions.Image = (Image)resources.GetObject("lnkCheck.ImageOptions.Image");
            lnkCheck.Location = new Point(118, 56);
            lnkCheck.Name = "lnkCheck";
            lnkCheck.Size = new Size(50, 20);
            lnkCheck.TabIndex = 4;
            lnkCheck.Text = "Check";
            lnkCheck.Click += new EventHandler(lnkCheck_Click);
            // 
            // lnkActivate
            // 
            lnkActivate.Enabled = false;
            lnkActivate.ImageAlignToText = ImageAlignToText.LeftCenter;
            lnkActivate.ImageOptions.Alignment = ContentAlignment.MiddleLeft;
            lnkActivate.ImageOptions.Image = (Image)resources.GetObject("lnkActivate.ImageOptions.Image");
            lnkActivate.Location = new Point(208, 56);
            lnkActivate.Name = "lnkActivate";
            lnkActivate.Size = new Size(61, 20);
            lnkActivate.TabIndex = 4;
            lnkActivate.Text = "Activate";
            lnkActivate.Click += new EventHandler(lnkActivate_Click);
            // 
            // lnkDeactivate
            // 
            lnkDeactivate.Enabled = false;
            lnkDeactivate.ImageAlignToText = ImageAlignToText.LeftCenter;
            lnkDeactivate.ImageOptions.Alignment = ContentAlignment.MiddleLeft;
            lnkDeactivate.ImageOptions.Image = (Image)resources.GetObject("lnkDeactivate.ImageOptions.Image");
            lnkDeactivate.Location = new Point(307, 56);
            lnkDeactivate.Name = "lnkDeactivate";
            lnkDeactivate.Size = new Size(73, 20);
            lnkDeactivate.TabIndex = 4;
            lnkDeactivate.Text = "Deactivate";
            lnkDeactivate.Click += new EventHandler(lnkDeactivate_Click);
            // 
            // lnkReset
            // 
            lnkReset.Enabled = false;
            lnkReset.ImageAlignToText = ImageAlignToText.LeftCenter;
            lnkReset.ImageOptions.Alignment = ContentAlignment.MiddleLeft;
            lnkReset.ImageOptions.Image = (Image)resources.GetObject("lnkReset.ImageOptions.Image");
            lnkReset.Location = new Point(412, 56);
            lnkReset.Name = "lnkReset";
            lnkReset.Size = new Size(49, 20);
            lnkReset.TabIndex = 4;
            lnkReset.Text = "Reset";
            lnkReset.Click += new EventHandler(lnkReset_Click);
            // 
            // chkManual
            // 
            chkManual.Location = new Point(118, 117);
            chkManual.Name = "chkManual";
            chkManual.Properties.Caption = "Use Manual Licensing";
            chkManual.Size = new Size(170, 20);
            chkManual.TabIndex = 5;
            // 
            // chkProxy
            // 
            chkProxy.Location = new Point(307, 117);
            chkProxy.Name = "chkProxy";
            chkProxy.Properties.Caption = "Use Proxy Server";
            chkProxy.Size = new Size(154, 20);
            chkProxy.TabIndex = 5;
            // 
            // LabelControl2
            // 
            LabelControl2.Location = new Point(22, 120);
            LabelControl2.Name = "LabelControl2";
            LabelControl2.Size = new Size(48, 13);
            LabelControl2.TabIndex = 0;
            LabelControl2.Text = "Advanced";
            // 
            // LabelControl3
            // 
            LabelControl3.Location = new Point(22, 167);
            LabelControl3.Name = "LabelControl3";
            LabelControl3.Size = new Size(27, 13);
            LabelControl3.TabIndex = 0;
            LabelControl3.Text = "Name";
            // 
            // LabelControl4
            // 
            LabelControl4.Location = new Point(22, 199);
            LabelControl4.Name = "LabelControl4";
            LabelControl4.Size = new Size(45, 13);
            LabelControl4.TabIndex = 0;
            LabelControl4.Text = "Company";
            // 
            // LabelControl5
            // 
            LabelControl5.Location = new Point(22, 230);
            LabelControl5.Name = "LabelControl5";
            LabelControl5.Size = new Size(30, 13);
            LabelControl5.TabIndex = 0;
            LabelControl5.Text = "Expiry";
            // 
            // lblWarning
            // 
            lblWarning.Appearance.FontSizeDelta = 2;
            lblWarning.Appearance.FontStyleDelta = FontStyle.Bold;
            lblWarning.Appearance.ForeColor = Color.IndianRed;
            lblWarning.Appearance.Options.UseFont = true;
            lblWarning.Appearance.Options.UseForeColor = true;
            lblWarning.Location = new Point(118, 263);
            lblWarning.Name = "lblWarning";
            lblWarning.Size = new Size(180, 17);
            lblWarning.TabIndex = 0;
            lblWarning.Text = "Only {0} Days remaining !";
            // 
            // txtLicenseName
            // 
            txtLicenseName.Location = new Point(118, 164);
            txtLicenseName.Name = "txtLicenseName";
            txtLicenseName.Properties.ReadOnly = true;
            txtLicenseName.Properties.UseReadOnlyAppearance = false;
            txtLicenseName.Size = new Size(544, 20);
            txtLicenseName.TabIndex = 2;
            // 
            // txtLicenseCompany
            // 
            txtLicenseCompany.Location = new Point(118, 196);
            txtLicenseCompany.Name = "txtLicenseCompany";
            txtLicenseCompany.Properties.ReadOnly = true;
            txtLicenseCompany.Properties.UseReadOnlyAppearance = false;
            txtLicenseCompany.Size = new Size(544, 20);
            txtLicenseCompany.TabIndex = 2;
            // 
            // txtLicenseExpiry
            // 
            txtLicenseExpiry.Location = new Point(118, 227);
            txtLicenseExpiry.Name = "txtLicenseExpiry";
            txtLicenseExpiry.Properties.ReadOnly = true;
            txtLicenseExpiry.Properties.UseReadOnlyAppearance = false;
            txtLicenseExpiry.Size = new Size(544, 20);
            txtLicenseExpiry.TabIndex = 2;
            // 
            // LabelControl6
            // 
            LabelControl6.Location = new Point(21, 325);
            LabelControl6.Name = "LabelControl6";
            LabelControl6.Size = new Size(76, 13);
            LabelControl6.TabIndex = 0;
            LabelControl6.Text = "Manage License";
            // 
            // txtLicenseServer
            // 
            txtLicenseServer.DataBindings.Add(new System.Windows.Forms.Binding("EditValue", GenXPlotUI.Properties.Settings.Default, "LicensingURL", true, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged));
            txtLicenseServer.EditValue = GenXPlotUI.Properties.Settings.Default.LicensingURL;
            txtLicenseServer.Location = new Point(117, 322);
            txtLicenseServer.Name = "txtLicenseServer";
            txtLicenseServer.Size = new Size(544, 20);
            txtLicenseServer.TabIndex = 2;
            txtLicenseServer.EditValueChanged += new EventHandler(txtLicenseServer_EditValueChanged);
            // 
            // LabelControl7
            // 
            LabelControl7.Appearance.FontStyleDelta = FontStyle.Italic;
            LabelControl7.Appearance.Options.UseFont = true;
            LabelControl7.Location = new Point(117, 348);
            LabelControl7.Name = "LabelControl7";
            LabelControl7.Size = new Size(340, 13);
            LabelControl7.TabIndex = 0;
            LabelControl7.Text = "Licensing Server URL. Only modify this under advice from Melvevan.";
            // 
            // ManageLicense
            // 
            AutoScaleDimensions = new SizeF(6.0f, 13.0f);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new Size(675, 462);
            Controls.Add(chkProxy);
            Controls.Add(chkManual);
            Controls.Add(lnkReset);
            Controls.Add(lnkDeactivate);
            Controls.Add(lnkActivate);
            Controls.Add(lnkCheck);
            Controls.Add(SimpleButton1);
            Controls.Add(txtLicenseServer);
            Controls.Add(txtLicenseExpiry);
            Controls.Add(txtLicenseCompany);
            Controls.Add(txtLicenseName);
            Controls.Add(txtSerNo);
            Controls.Add(LabelControl7);
            Controls.Add(LabelControl6);
            Controls.Add(lblWarning);
            Controls.Add(LabelControl5);
            Controls.Add(LabelControl4);
            Controls.Add(LabelControl3);
            Controls.Add(LabelControl2);
            Controls.Add(LabelControl1);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            IconOptions.Image = (Image)resources.GetObject("ManageLicense.IconOptions.Image");
            MaximizeBox = false;
            Name = "ManageLicense";
            Text = "Manage License";
            this.FormClosed += new FormClosedEventHandler(ManageLicense_FormClosed);
            this.Shown += new EventHandler(ManageLicense_Shown);
            ((System.ComponentModel.ISupportInitialize)txtSerNo.Properties).EndInit();
            ((System.ComponentModel.ISupportInitialize)chkManual.Properties).EndInit();
            ((System.ComponentModel.ISupportInitialize)chkProxy.Properties).EndInit();
            ((System.ComponentModel.ISupportInitialize)txtLicenseName.Properties).EndInit();
            ((System.ComponentModel.ISupportInitialize)txtLicenseCompany.Properties).EndInit();
            ((System.ComponentModel.ISupportInitialize)txtLicenseExpiry.Properties).EndInit();
            ((System.ComponentModel.ISupportInitialize)txtLicenseServer.Properties).EndInit();
            ResumeLayout(false);
            PerformLayout();
        }

        internal LabelControl LabelControl1;
        internal TextEdit txtSerNo;
        internal SimpleButton SimpleButton1;
        internal HyperlinkLabelControl lnkCheck;
        internal HyperlinkLabelControl lnkActivate;
        internal HyperlinkLabelControl lnkDeactivate;
        internal HyperlinkLabelControl lnkReset;
        internal CheckEdit chkManual;
        internal CheckEdit chkProxy;
        internal LabelControl LabelControl2;
        internal LabelControl LabelControl3;
        internal LabelControl LabelControl4;
        internal LabelControl LabelControl5;
        internal LabelControl lblWarning;
        internal TextEdit txtLicenseName;
        internal TextEdit txtLicenseCompany;
        internal TextEdit txtLicenseExpiry;
        internal LabelControl LabelControl6;
        internal TextEdit txtLicenseServer;
        internal LabelControl LabelControl7;
    }
}
