using System;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace SOLVEREX.Libraries.GenXToolsCommon
{
    public partial class frmDataClassificationRules
    {
        private System.ComponentModel.IContainer components;
        internal DevExpress.XtraEditors.SimpleButton OK_Button;
        internal DevExpress.XtraEditors.SimpleButton Cancel_Button;
        internal Label Label1;
        internal DevExpress.XtraEditors.SimpleButton cmdDelete;
        internal DevExpress.XtraEditors.SimpleButton cmdAdd;
        internal TextBox txtReplacment;
        internal Label Label3;
        internal DevExpress.XtraEditors.SimpleButton cmdUp;
        internal DevExpress.XtraEditors.SimpleButton cmdDown;
        internal ListView lvRules;
        internal ColumnHeader ColumnHeader1;
        internal DevExpress.XtraEditors.SimpleButton cmdPreview;
        internal ImageList il;
        internal RadioButton optIsNotLike;
        internal RadioButton optIsLike;
        internal RadioButton optRange;
        internal RadioButton optList;
        internal TextBox txtRule;
        internal ListBox lstValues;
        internal ToolTip ttMain;
        internal Label lblReplaceStatus;
        internal Label lblSearchValueStatus;
        internal RadioButton optLower;
        internal RadioButton optConstantValue;
        internal RadioButton optTrim;
        internal RadioButton optUpper;
        internal DevExpress.XtraEditors.GroupControl grExistingRulles;
        internal DevExpress.XtraEditors.GroupControl grSearchMethod;
        internal DevExpress.XtraEditors.GroupControl grRepOptis;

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
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmDataClassificationRules));
            this.OK_Button = new DevExpress.XtraEditors.SimpleButton();
            this.Cancel_Button = new DevExpress.XtraEditors.SimpleButton();
            this.Label1 = new Label();
            this.cmdDelete = new DevExpress.XtraEditors.SimpleButton();
            this.cmdAdd = new DevExpress.XtraEditors.SimpleButton();
            this.txtReplacment = new TextBox();
            this.Label3 = new Label();
            this.cmdUp = new DevExpress.XtraEditors.SimpleButton();
            this.cmdDown = new DevExpress.XtraEditors.SimpleButton();
            this.lvRules = new ListView();
            this.ColumnHeader1 = new ColumnHeader();
            this.il = new ImageList(this.components);
            this.cmdPreview = new DevExpress.XtraEditors.SimpleButton();
            this.lblSearchValueStatus = new Label();
            this.lblReplaceStatus = new Label();
            this.lstValues = new ListBox();
            this.optIsNotLike = new RadioButton();
            this.optIsLike = new RadioButton();
            this.optRange = new RadioButton();
            this.txtRule = new TextBox();
            this.optList = new RadioButton();
            this.ttMain = new ToolTip(this.components);
            this.optLower = new RadioButton();
            this.optConstantValue = new RadioButton();
            this.optTrim = new RadioButton();
            this.optUpper = new RadioButton();
            this.grExistingRulles = new DevExpress.XtraEditors.GroupControl();
            this.grSearchMethod = new DevExpress.XtraEditors.GroupControl();
            this.grRepOptis = new DevExpress.XtraEditors.GroupControl();
            ((System.ComponentModel.ISupportInitialize)this.grExistingRulles).BeginInit();
            this.grExistingRulles.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)this.grSearchMethod).BeginInit();
            this.grSearchMethod.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)this.grRepOptis).BeginInit();
            this.grRepOptis.SuspendLayout();
            this.SuspendLayout();
            // 
            // OK_Button
            // 
            this.OK_Button.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.OK_Button.Location = new Point(368, 569);
            this.OK_Button.Name = "OK_Button";
            this.OK_Button.Size = new Size(77, 23);
            this.OK_Button.TabIndex = 0;
            this.OK_Button.Text = "OK";
            this.OK_Button.Click += new EventHandler(this.OK_Button_Click);
            // 
            // Cancel_Button
            // 
            this.Cancel_Button.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.Cancel_Button.DialogResult = DialogResult.Cancel;
            this.Cancel_Button.Location = new Point(451, 569);
            this.Cancel_Button.Name = "Cancel_Button";
            this.Cancel_Button.Size = new Size(77, 23);
            this.Cancel_Button.TabIndex = 1;
            this.Cancel_Button.Text = "Cancel";
            this.Cancel_Button.Click += new EventHandler(this.Cancel_Button_Click);
            // 
            // Label1
            // 
            this.Label1.AutoSize = true;
            this.Label1.Font = new Font("Microsoft Sans Serif", 8.25f, FontStyle.Regular, GraphicsUnit.Point, (byte)0);
            this.Label1.Location = new Point(7, 61);
            this.Label1.Name = "Label1";
            this.Label1.Size = new Size(311, 13);
            this.Label1.TabIndex = 6;
            this.Label1.Text = "Search Term(s)        Separate mulitple terms with a Semi-Colon (;)";
            // 
            // cmdDelete
            // 
            this.cmdDelete.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.cmdDelete.Location = new Point(435, 143);
            this.cmdDelete.Name = "cmdDelete";
            this.cmdDelete.Size = new Size(77, 23);
            this.cmdDelete.TabIndex = 3;
            this.cmdDelete.Text = "Delete";
            this.cmdDelete.Click += new EventHandler(this.cmdDelete_Click);
            // 
            // cmdAdd
            // 
            this.cmdAdd.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.cmdAdd.Location = new Point(435, 114);
            this.cmdAdd.Name = "cmdAdd";
            this.cmdAdd.Size = new Size(77, 23);
            this.cmdAdd.TabIndex = 2;
            this.cmdAdd.Text = "&Add";
            this.cmdAdd.Click += new EventHandler(this.cmdAdd_Click);
            // 
            // txtReplacment
            // 
            this.txtReplacment.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.txtReplacment.BorderStyle = BorderStyle.FixedSingle;
            this.txtReplacment.Enabled = false;
            this.txtReplacment.Location = new Point(10, 74);
            this.txtReplacment.Name = "txtReplacment";
            this.txtReplacment.Size = new Size(502, 22);
            this.txtReplacment.TabIndex = 9;
            this.txtReplacment.TextChanged += new EventHandler(this.txtReplacment_TextChanged);
            // 
            // Label3
            // 
            this.Label3.AutoSize = true;
            this.Label3.Font = new Font("Microsoft Sans Serif", 8.25f, FontStyle.Regular, GraphicsUnit.Point, (byte)0);
            this.Label3.Location = new Point(7, 59);
            this.Label3.Name = "Label3";
            this.Label3.Size = new Size(145, 13);
            this.Label3.TabIndex = 8;
            this.Label3.Text = "Constant Replacement Value";
            // 
            // cmdUp
            // 
            this.cmdUp.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.cmdUp.Location = new Point(435, 30);
            this.cmdUp.Name = "cmdUp";
            this.cmdUp.Size = new Size(77, 23);
            this.cmdUp.TabIndex = 11;
            this.cmdUp.Text = "Move &Up";
            this.cmdUp.Click += new EventHandler(this.cmdUp_Click);
            // 
            // cmdDown
            // 
            this.cmdDown.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.cmdDown.Location = new Point(435, 59);
            this.cmdDown.Name = "cmdDown";
            this.cmdDown.Size = new Size(77, 23);
            this.cmdDown.TabIndex = 12;
            this.cmdDown.Text = "Move &Down";
            this.cmdDown.Click += new EventHandler(this.cmdDown_Click);
            // 
            // lvRules
            // 
            this.lvRules.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.lvRules.BorderStyle = BorderStyle.FixedSingle;
            this.lvRules.CheckBoxes = true;
            this.lvRules.Columns.AddRange(new ColumnHeader[] { this.ColumnHeader1 });
            this.lvRules.HeaderStyle = ColumnHeaderStyle.None;
            this.lvRules.HideSelection = false;
            this.lvRules.Location = new Point(10, 30);
            this.lvRules.Name = "lvRules";
            this.lvRules.Size = new Size(419, 136);
            this.lvRules.SmallImageList = this.il;
            this.lvRules.TabIndex = 13;
            this.lvRules.UseCompatibleStateImageBehavior = false;
            this.lvRules.View = View.Details;
            this.lvRules.ItemCheck += new ItemCheckEventHandler(this.lvRules_ItemCheck);
            this.lvRules.ItemSelectionChanged += new ListViewItemSelectionChangedEventHandler(this.lvRules_ItemSelectionChanged);
            // 
            // ColumnHeader1
            // 
            this.ColumnHeader1.Width = 402;
            // 
            // il
            // 
            this.il.ImageStream = (ImageListStreamer)resources.GetObject("il.ImageStream");
            this.il.TransparentColor = Color.Transparent;
            this.il.Images.SetKeyName(0, "classify_base_16.png");
            this.il.Images.SetKeyName(1, "list.png");
            this.il.Images.SetKeyName(2, "range.png");
            this.il.Images.SetKeyName(3, "islike.png");
            this.il.Images.SetKeyName(4, "isnotlike.png");
            // 
            // cmdPreview
            // 
            this.cmdPreview.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.cmdPreview.Location = new Point(285, 569);
            this.cmdPreview.Name = "cmdPreview";
            this.cmdPreview.Size = new Size(77, 23);
            this.cmdPreview.TabIndex = 14;
            this.cmdPreview.Text = "&Preview";
            this.cmdPreview.Visible = false;
            this.cmdPreview.Click += new EventHandler(this.cmdPreview_Click);
            // 
            // lblSearchValueStatus
            // 
            this.lblSearchValueStatus.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.lblSearchValueStatus.Font = new Font("Microsoft Sans Serif", 8.25f, FontStyle.Regular, GraphicsUnit.Point, (byte)0);
            this.lblSearchValueStatus.Location = new Point(110, 102);
            this.lblSearchValueStatus.Name = "lblSearchValueStatus";
            this.lblSearchValueStatus.Size = new Size(402, 17);
            this.lblSearchValueStatus.TabIndex = 13;
            this.lblSearchValueStatus.Text = "Search Values is funky.";
            this.lblSearchValueStatus.TextAlign = ContentAlignment.TopRight;
            // 
            // lblReplaceStatus
            // 
            this.lblReplaceStatus.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.lblReplaceStatus.Font = new Font("Microsoft Sans Serif", 8.25f, FontStyle.Regular, GraphicsUnit.Point, (byte)0);
            this.lblReplaceStatus.Location = new Point(71, 99);
            this.lblReplaceStatus.Name = "lblReplaceStatus";
            this.lblReplaceStatus.Size = new Size(446, 22);
            this.lblReplaceStatus.TabIndex = 12;
            this.lblReplaceStatus.Text = "Replacement Values is funky.";
            this.lblReplaceStatus.TextAlign = ContentAlignment.TopRight;
            // 
            // lstValues
            // 
            this.lstValues.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.lstValues.FormattingEnabled = true;
            this.lstValues.Location = new Point(10, 122);
            this.lstValues.MultiColumn = true;
            this.lstValues.Name = "lstValues";
            this.lstValues.SelectionMode = SelectionMode.MultiExtended;
            this.lstValues.Size = new Size(502, 121);
            this.lstValues.TabIndex = 11;
            this.lstValues.SelectedIndexChanged += new EventHandler(this.lstValues_SelectedIndexChanged);
            // 
            // optIsNotLike
            // 
            this.optIsNotLike.Image = (Image)resources.GetObject("optIsNotLike.Image");
            this.optIsNotLike.ImageAlign = ContentAlignment.MiddleLeft;
            this.optIsNotLike.Location = new Point(318, 28);
            this.optIsNotLike.Name = "optIsNotLike";
            this.optIsNotLike.Size = new Size(95, 24);
            this.optIsNotLike.TabIndex = 3;
            this.optIsNotLike.TabStop = true;
            this.optIsNotLike.Text = "Is Not Like";
            this.optIsNotLike.TextImageRelation = TextImageRelation.ImageBeforeText;
            this.optIsNotLike.UseVisualStyleBackColor = true;
            this.optIsNotLike.CheckedChanged += new EventHandler(this.CheckedChanged);
            // 
            // optIsLike
            // 
            this.optIsLike.Image = (Image)resources.GetObject("optIsLike.Image");
            this.optIsLike.ImageAlign = ContentAlignment.MiddleLeft;
            this.optIsLike.Location = new Point(210, 28);
            this.optIsLike.Name = "optIsLike";
            this.optIsLike.Size = new Size(80, 24);
            this.optIsLike.TabIndex = 2;
            this.optIsLike.TabStop = true;
            this.optIsLike.Text = "Is Like";
            this.optIsLike.TextImageRelation = TextImageRelation.ImageBeforeText;
            this.optIsLike.UseVisualStyleBackColor = true;
            this.optIsLike.CheckedChanged += new EventHandler(this.CheckedChanged);
            // 
            // optRange
            // 
            this.optRange.Image = (Image)resources.GetObject("optRange.Image");
            this.optRange.ImageAlign = ContentAlignment.MiddleLeft;
            this.optRange.Location = new Point(105, 28);
            this.optRange.Name = "optRange";
            this.optRange.Size = new Size(77, 24);
            this.optRange.TabIndex = 1;
            this.optRange.TabStop = true;
            this.optRange.Text = "Range";
            this.optRange.TextImageRelation = TextImageRelation.ImageBeforeText;
            this.optRange.UseVisualStyleBackColor = true;
            this.optRange.CheckedChanged += new EventHandler(this.CheckedChanged);
            // 
            // txtRule
            // 
            this.txtRule.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.txtRule.BorderStyle = BorderStyle.FixedSingle;
            this.txtRule.Location = new Point(10, 77);
            this.txtRule.Name = "txtRule";
            this.txtRule.Size = new Size(502, 22);
            this.txtRule.TabIndex = 7;
            this.txtRule.TextChanged += new EventHandler(this.txtRule_TextChanged);
            // 
            // optList
            // 
            this.optList.Image = (Image)resources.GetObject("optList.Image");
            this.optList.ImageAlign = ContentAlignment.MiddleLeft;
            this.optList.Location = new Point(10, 28);
            this.optList.Name = "optList";
            this.optList.Size = new Size(67, 24);
            this.optList.TabIndex = 0;
            this.optList.TabStop = true;
            this.optList.Text = "List";
            this.optList.TextImageRelation = TextImageRelation.ImageBeforeText;
            this.optList.UseVisualStyleBackColor = true;
            this.optList.CheckedChanged += new EventHandler(this.CheckedChanged);
            // 
            // optLower
            // 
            this.optLower.AutoSize = true;
            this.optLower.ImageAlign = ContentAlignment.MiddleLeft;
            this.optLower.Location = new Point(255, 32);
            this.optLower.Name = "optLower";
            this.optLower.Size = new Size(83, 17);
            this.optLower.TabIndex = 16;
            this.optLower.Text = "Lower Case";
            this.optLower.TextImageRelation = TextImageRelation.ImageBeforeText;
            this.optLower.UseVisualStyleBackColor = true;
            this.optLower.CheckedChanged += new EventHandler(this.ReplacementType_CheckedChanged);
            // 
            // optConstantValue
            // 
            this.optConstantValue.AutoSize = true;
            this.optConstantValue.Checked = true;
            this.optConstantValue.ImageAlign = ContentAlignment.MiddleLeft;
            this.optConstantValue.Location = new Point(10, 32);
            this.optConstantValue.Name = "optConstantValue";
            this.optConstantValue.Size = new Size(72, 17);
            this.optConstantValue.TabIndex = 13;
            this.optConstantValue.TabStop = true;
            this.optConstantValue.Text = "Constant";
            this.optConstantValue.TextImageRelation = TextImageRelation.ImageBeforeText;
            this.optConstantValue.UseVisualStyleBackColor = true;
            this.optConstantValue.CheckedChanged += new EventHandler(this.ReplacementType_CheckedChanged);
            // 
            // optTrim
            // 
            this.optTrim.AutoSize = true;
            this.optTrim.ImageAlign = ContentAlignment.MiddleLeft;
            this.optTrim.Location = new Point(397, 32);
            this.optTrim.Name = "optTrim";
            this.optTrim.Size = new Size(46, 17);
            this.optTrim.TabIndex = 14;
            this.optTrim.Text = "Trim";
            this.optTrim.TextImageRelation = TextImageRelation.ImageBeforeText;
            this.optTrim.UseVisualStyleBackColor = true;
            this.optTrim.CheckedChanged += new EventHandler(this.ReplacementType_CheckedChanged);
            // 
            // optUpper
            // 
            this.optUpper.AutoSize = true;
            this.optUpper.ImageAlign = ContentAlignment.MiddleLeft;
            this.optUpper.Location = new Point(124, 32);
            this.optUpper.Name = "optUpper";
            this.optUpper.Size = new Size(84, 17);
            this.optUpper.TabIndex = 15;
            this.optUpper.Text = "Upper Case";
            this.optUpper.TextImageRelation = TextImageRelation.ImageBeforeText;
            this.optUpper.UseVisualStyleBackColor = true;
            this.optUpper.CheckedChanged += new EventHandler(this.ReplacementType_CheckedChanged);
            // 
            // grExistingRulles
            // 
            this.grExistingRulles.Controls.Add(this.lvRules);
            this.grExistingRulles.Controls.Add(this.cmdDown);
            this.grExistingRulles.Controls.Add(this.cmdUp);
            this.grExistingRulles.Controls.Add(this.cmdDelete);
            this.grExistingRulles.Controls.Add(this.cmdAdd);
            this.grExistingRulles.Location = new Point(6, 2);
            this.grExistingRulles.Name = "grExistingRulles";
            this.grExistingRulles.Size = new Size(522, 171);
            this.grExistingRulles.TabIndex = 19;
            this.grExistingRulles.Text = "Existing Rules";
            // 
            // grSearchMethod
            // 
            this.grSearchMethod.Controls.Add(this.lblSearchValueStatus);
            this.grSearchMethod.Controls.Add(this.optList);
            this.grSearchMethod.Controls.Add(this.optIsNotLike);
            this.grSearchMethod.Controls.Add(this.optIsLike);
            this.grSearchMethod.Controls.Add(this.lstValues);
            this.grSearchMethod.Controls.Add(this.optRange);
            this.grSearchMethod.Controls.Add(this.txtRule);
            this.grSearchMethod.Controls.Add(this.Label1);
            this.grSearchMethod.Location = new Point(6, 180);
            this.grSearchMethod.Name = "grSearchMethod";
            this.grSearchMethod.Size = new Size(522, 250);
            this.grSearchMethod.TabIndex = 20;
            this.grSearchMethod.Text = "Search Method";
            // 
            // grRepOptis
            // 
            this.grRepOptis.Controls.Add(this.optLower);
            this.grRepOptis.Controls.Add(this.optConstantValue);
            this.grRepOptis.Controls.Add(this.txtReplacment);
            this.grRepOptis.Controls.Add(this.optTrim);
            this.grRepOptis.Controls.Add(this.lblReplaceStatus);
            this.grRepOptis.Controls.Add(this.optUpper);
            this.grRepOptis.Controls.Add(this.Label3);
            this.grRepOptis.Location = new Point(6, 436);
            this.grRepOptis.Name = "grRepOptis";
            this.grRepOptis.Size = new Size(522, 123);
            this.grRepOptis.TabIndex = 20;
            this.grRepOptis.Text = "Replacement Options";
            // 
            // frmDataClassificationRules
            // 
            this.AutoScaleDimensions = new SizeF(6f, 13f);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(535, 596);
            this.Controls.Add(this.grRepOptis);
            this.Controls.Add(this.grSearchMethod);
            this.Controls.Add(this.grExistingRulles);
            this.Controls.Add(this.OK_Button);
            this.Controls.Add(this.cmdPreview);
            this.Controls.Add(this.Cancel_Button);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.IconOptions.Icon = (Icon)resources.GetObject("frmDataClassificationRules.IconOptions.Icon");
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmDataClassificationRules";
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Data Classification Rules";
            this.Load += new EventHandler(this.frmDataReplacementOptions_Load);
            this.Shown += new EventHandler(this.frmDataReplacementOptions_Shown);
            ((System.ComponentModel.ISupportInitialize)this.grExistingRulles).EndInit();
            this.grExistingRulles.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)this.grSearchMethod).EndInit();
            this.grSearchMethod.ResumeLayout(false);
            this.grSearchMethod.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)this.grRepOptis).EndInit();
            this.grRepOptis.ResumeLayout(false);
            this.grRepOptis.PerformLayout();
            this.ResumeLayout(false);
        }
    }
}
