using Microsoft.VisualBasic.CompilerServices;

using System;
using System.Collections;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors;

namespace SOLVEREX.Libraries.GenXToolsCommon
{
    [DesignerGenerated()]
    public class frmNewFav : XtraForm
    {
        public string FavoriteGroupName;
        public string FavoriteName;
        public string ShortDescription;
        public string LongDescription;
        public string CurrentName;
        public bool AllowForceNew { get; set; }
        public bool ForceNewTemplate;

        public delegate bool TemplateNameAndGroupIsUnique_Delegate(string sGroup, string sTemplateName, bool bForceNew);
        public TemplateNameAndGroupIsUnique_Delegate TemplateNameAndGroupIsUnique { get; set; }

        private ArrayList m_alGroups;

        private IContainer components;
        internal TableLayoutPanel TableLayoutPanel1;
        internal Button OK_Button;
        internal Button Cancel_Button;
        private Label Label;
        private Label Label1;
        internal ComboBox cboGroups;
        private Label Label2;
        private Label Label3;
        internal TextBox txtLongDescription;
        internal TextBox txtShortDescription;
        private Label Label4;
        private Label Label5;
        internal ComboBox cboName;
        internal Label lblError;
        internal CheckBox chkSaveCopy;

        public frmNewFav() => InitializeComponent();

        private void OK_Button_Click(object sender, EventArgs e)
        {
            string sTmp = cboName.Text;
            sTmp = sTmp.Replace("\n", "");
            sTmp = sTmp.Replace("\r", "");
            sTmp = sTmp.Replace("\r\n", ";");

            FavoriteName = sTmp;
            FavoriteGroupName = cboGroups.Text;
            ShortDescription = txtShortDescription.Text;
            LongDescription = txtLongDescription.Text;
            ForceNewTemplate = (AllowForceNew && chkSaveCopy.Checked);
        }

        private bool CheckGroupAndName(string sGroup, string sTemplateName)
        {
            bool retVal = !string.IsNullOrEmpty(sGroup) && !string.IsNullOrEmpty(sTemplateName);

            if (retVal && TemplateNameAndGroupIsUnique != null)
            {
                if (!TemplateNameAndGroupIsUnique(sGroup, sTemplateName, chkSaveCopy.Checked))
                {
                    retVal = false;
                    lblError.Visible = true;
                }
                else
                {
                    lblError.Visible = false;
                }
            }
            else
            {
                lblError.Visible = false;
            }

            return retVal;
        }

        private void cboGroups_SelectedIndexChanged(object sender, EventArgs e)
            => OK_Button.Enabled = CheckGroupAndName(cboGroups.Text, cboName.Text);

        private void cboGroups_TextChanged(object sender, EventArgs e)
            => OK_Button.Enabled = CheckGroupAndName(cboGroups.Text, cboName.Text);

        private void cboName_SelectedIndexChanged(object sender, EventArgs e)
            => OK_Button.Enabled = CheckGroupAndName(cboGroups.Text, cboName.Text);

        private void cboName_TextChanged(object sender, EventArgs e)
            => OK_Button.Enabled = CheckGroupAndName(cboGroups.Text, cboName.Text);

        public ArrayList FavoriteGroups
        {
            set
            {
                m_alGroups = value;
                cboGroups.Items.AddRange(m_alGroups.ToArray());
            }
        }
        private void frmNewFav_Shown(object sender, EventArgs e)
        {
            cboName.Items.Add(FavoriteName);
            if (!string.IsNullOrEmpty(CurrentName) && CurrentName != FavoriteName) cboName.Items.Add(CurrentName);
            cboName.SelectedIndex = 0;

            cboGroups.Text = FavoriteGroupName;
            txtShortDescription.Text = ShortDescription;
            txtLongDescription.Text = LongDescription;

            chkSaveCopy.Visible = AllowForceNew;

            OK_Button.Enabled = CheckGroupAndName(cboGroups.Text, cboName.Text);
        }

        private void chkSaveCopy_CheckedChanged(object sender, EventArgs e)
            => OK_Button.Enabled = CheckGroupAndName(cboGroups.Text, cboName.Text);

        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(frmNewFav));
            this.TableLayoutPanel1 = new TableLayoutPanel();
            this.OK_Button = new Button();
            this.Cancel_Button = new Button();
            this.Label = new Label();
            this.Label1 = new Label();
            this.cboGroups = new ComboBox();
            this.Label2 = new Label();
            this.Label3 = new Label();
            this.txtLongDescription = new TextBox();
            this.txtShortDescription = new TextBox();
            this.Label4 = new Label();
            this.Label5 = new Label();
            this.cboName = new ComboBox();
            this.lblError = new Label();
            this.chkSaveCopy = new CheckBox();
            this.TableLayoutPanel1.SuspendLayout();
            this.SuspendLayout();
            //
            // TableLayoutPanel1
            //
            this.TableLayoutPanel1.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.TableLayoutPanel1.ColumnCount = 2;
            this.TableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 50F));
            this.TableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 50F));
            this.TableLayoutPanel1.Controls.Add(this.OK_Button, 0, 0);
            this.TableLayoutPanel1.Controls.Add(this.Cancel_Button, 1, 0);
            this.TableLayoutPanel1.Location = new Point(297, 460);
            this.TableLayoutPanel1.Name = "TableLayoutPanel1";
            this.TableLayoutPanel1.RowCount = 1;
            this.TableLayoutPanel1.RowStyles.Add(new RowStyle(SizeType.Percent, 50F));
            this.TableLayoutPanel1.Size = new Size(146, 29);
            this.TableLayoutPanel1.TabIndex = 0;
            //
            // OK_Button
            //
            this.OK_Button.Anchor = AnchorStyles.None;
            this.OK_Button.DialogResult = DialogResult.OK;
            this.OK_Button.Enabled = false;
            this.OK_Button.FlatStyle = FlatStyle.Popup;
            this.OK_Button.Location = new Point(3, 3);
            this.OK_Button.Name = "OK_Button";
            this.OK_Button.Size = new Size(67, 23);
            this.OK_Button.TabIndex = 0;
            this.OK_Button.Text = "OK";
            this.OK_Button.Click += new EventHandler(this.OK_Button_Click);
            //
            // Cancel_Button
            //
            this.Cancel_Button.Anchor = AnchorStyles.None;
            this.Cancel_Button.DialogResult = DialogResult.Cancel;
            this.Cancel_Button.FlatStyle = FlatStyle.Popup;
            this.Cancel_Button.Location = new Point(76, 3);
            this.Cancel_Button.Name = "Cancel_Button";
            this.Cancel_Button.Size = new Size(67, 23);
            this.Cancel_Button.TabIndex = 1;
            this.Cancel_Button.Text = "Cancel";
            //
            // Label
            //
            this.Label.Location = new Point(19, 71);
            this.Label.Name = "Label";
            this.Label.Size = new Size(421, 34);
            this.Label.TabIndex = 3;
            this.Label.Text = "Is the group you are looking for not there? Then just type the name of new Group in the Drop Down box, it will be added as a new group.";
            //
            // Label1
            //
            this.Label1.Font = new Font("Segoe UI", 8.25F, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
            this.Label1.Image = (Image)resources.GetObject("Label1.Image");
            this.Label1.ImageAlign = ContentAlignment.MiddleLeft;
            this.Label1.Location = new Point(12, 9);
            this.Label1.Name = "Label1";
            this.Label1.Size = new Size(355, 35);
            this.Label1.TabIndex = 4;
            this.Label1.Text = "Select the Group you would like to store the Favorite under.";
            this.Label1.TextAlign = ContentAlignment.MiddleRight;
            //
            // cboGroups
            //
            this.cboGroups.FormattingEnabled = true;
            this.cboGroups.Location = new Point(16, 47);
            this.cboGroups.Name = "cboGroups";
            this.cboGroups.Size = new Size(424, 21);
            this.cboGroups.TabIndex = 5;
            this.cboGroups.Text = "Default";
            this.cboGroups.SelectedIndexChanged += new EventHandler(this.cboGroups_SelectedIndexChanged);
            this.cboGroups.TextChanged += new EventHandler(this.cboGroups_TextChanged);
            //
            // Label2
            //
            this.Label2.Font = new Font("Segoe UI", 8.25F, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
            this.Label2.Image = (Image)resources.GetObject("Label2.Image");
            this.Label2.ImageAlign = ContentAlignment.MiddleLeft;
            this.Label2.Location = new Point(12, 112);
            this.Label2.Name = "Label2";
            this.Label2.Size = new Size(374, 35);
            this.Label2.TabIndex = 6;
            this.Label2.Text = "Enter the name of the Favorite. (Suggested name are in the list).";
            this.Label2.TextAlign = ContentAlignment.MiddleRight;
            //
            // Label3
            //
            this.Label3.Font = new Font("Segoe UI", 8.25F, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
            this.Label3.Image = (Image)resources.GetObject("Label3.Image");
            this.Label3.ImageAlign = ContentAlignment.MiddleLeft;
            this.Label3.Location = new Point(12, 301);
            this.Label3.Name = "Label3";
            this.Label3.Size = new Size(233, 35);
            this.Label3.TabIndex = 8;
            this.Label3.Text = "Enter a longer description. (Optional)";
            this.Label3.TextAlign = ContentAlignment.MiddleRight;
            //
            // txtLongDescription
            //
            this.txtLongDescription.BorderStyle = BorderStyle.FixedSingle;
            this.txtLongDescription.Location = new Point(16, 339);
            this.txtLongDescription.Multiline = true;
            this.txtLongDescription.Name = "txtLongDescription";
            this.txtLongDescription.ScrollBars = ScrollBars.Vertical;
            this.txtLongDescription.Size = new Size(424, 110);
            this.txtLongDescription.TabIndex = 11;
            //
            // txtShortDescription
            //
            this.txtShortDescription.BorderStyle = BorderStyle.FixedSingle;
            this.txtShortDescription.Location = new Point(16, 240);
            this.txtShortDescription.MaxLength = 150;
            this.txtShortDescription.Name = "txtShortDescription";
            this.txtShortDescription.Size = new Size(424, 22);
            this.txtShortDescription.TabIndex = 9;
            //
            // Label4
            //
            this.Label4.Font = new Font("Segoe UI", 8.25F, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
            this.Label4.Image = (Image)resources.GetObject("Label4.Image");
            this.Label4.ImageAlign = ContentAlignment.MiddleLeft;
            this.Label4.Location = new Point(12, 202);
            this.Label4.Name = "Label4";
            this.Label4.Size = new Size(260, 35);
            this.Label4.TabIndex = 10;
            this.Label4.Text = "Enter a short description. (Recommended)";
            this.Label4.TextAlign = ContentAlignment.MiddleRight;
            //
            // Label5
            //
            this.Label5.Location = new Point(22, 265);
            this.Label5.Name = "Label5";
            this.Label5.Size = new Size(418, 31);
            this.Label5.TabIndex = 12;
            this.Label5.Text = "The short description is frequently displayed and can be upto 150 characters long.";
            //
            // cboName
            //
            this.cboName.FormattingEnabled = true;
            this.cboName.Location = new Point(16, 150);
            this.cboName.Name = "cboName";
            this.cboName.Size = new Size(424, 21);
            this.cboName.TabIndex = 13;
            this.cboName.Text = "Default";
            this.cboName.SelectedIndexChanged += new EventHandler(this.cboName_SelectedIndexChanged);
            this.cboName.TextChanged += new EventHandler(this.cboName_TextChanged);
            //
            // lblError
            //
            this.lblError.AutoSize = true;
            this.lblError.ForeColor = Color.Crimson;
            this.lblError.Location = new Point(200, 174);
            this.lblError.Name = "lblError";
            this.lblError.Size = new Size(240, 13);
            this.lblError.TabIndex = 14;
            this.lblError.Text = "The Group and Template Name already exists.";
            this.lblError.Visible = false;
            //
            // chkSaveCopy
            //
            this.chkSaveCopy.CheckAlign = ContentAlignment.MiddleRight;
            this.chkSaveCopy.ImageAlign = ContentAlignment.MiddleLeft;
            this.chkSaveCopy.Location = new Point(127, 463);
            this.chkSaveCopy.Name = "chkSaveCopy";
            this.chkSaveCopy.Size = new Size(154, 24);
            this.chkSaveCopy.TabIndex = 15;
            this.chkSaveCopy.Text = "Save As New Template";
            this.chkSaveCopy.TextAlign = ContentAlignment.MiddleRight;
            this.chkSaveCopy.TextImageRelation = TextImageRelation.TextBeforeImage;
            this.chkSaveCopy.UseVisualStyleBackColor = true;
            this.chkSaveCopy.CheckedChanged += new EventHandler(this.chkSaveCopy_CheckedChanged);
            //
            // frmNewFav
            //
            this.Appearance.Options.UseFont = true;
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.CancelButton = this.Cancel_Button;
            this.ClientSize = new Size(455, 501);
            this.Controls.Add(this.chkSaveCopy);
            this.Controls.Add(this.lblError);
            this.Controls.Add(this.cboName);
            this.Controls.Add(this.Label5);
            this.Controls.Add(this.txtShortDescription);
            this.Controls.Add(this.Label4);
            this.Controls.Add(this.txtLongDescription);
            this.Controls.Add(this.Label3);
            this.Controls.Add(this.Label2);
            this.Controls.Add(this.cboGroups);
            this.Controls.Add(this.Label1);
            this.Controls.Add(this.Label);
            this.Controls.Add(this.TableLayoutPanel1);
            this.Font = new Font("Segoe UI", 8.25F, FontStyle.Regular, GraphicsUnit.Point, (byte)0);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.IconOptions.Icon = (Icon)resources.GetObject("frmNewFav.IconOptions.Icon");
            this.IconOptions.Image = (Image)resources.GetObject("frmNewFav.IconOptions.Image");
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmNewFav";
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Create/Edit Favorite";
            this.Shown += new EventHandler(this.frmNewFav_Shown);
            this.TableLayoutPanel1.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
