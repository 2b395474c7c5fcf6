using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Diagnostics;

namespace SOLVEREX.Libraries.GenXConnectors
{
    public partial class FileSourceEditor : System.Windows.Forms.Form
    {

        //Form overrides dispose to clean up the component list.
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

        //Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;

        //NOTE: The following procedure is required by the Windows Form Designer
        //It can be modified using the Windows Form Designer.  
        //Do not modify it using the code editor.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.grpHeaders = new System.Windows.Forms.GroupBox();
            this.lnkRemove = new System.Windows.Forms.LinkLabel();
            this.lnkRemove.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkRemove_LinkClicked);
            this.lnkAdd = new System.Windows.Forms.LinkLabel();
            this.lnkAdd.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkAdd_LinkClicked);
            this.txtValue = new System.Windows.Forms.TextBox();
            this.txtValue.TextChanged += new System.EventHandler(this.txtValue_TextChanged);
            this.txtKey = new System.Windows.Forms.TextBox();
            this.txtKey.TextChanged += new System.EventHandler(this.txtKey_TextChanged);
            this.lvHeaders = new System.Windows.Forms.ListView();
            this.lvHeaders.SelectedIndexChanged += new System.EventHandler(this.lvHeaders_SelectedIndexChanged);
            this.colKey = new System.Windows.Forms.ColumnHeader();
            this.colValue = new System.Windows.Forms.ColumnHeader();
            this.pnlButtons = new System.Windows.Forms.Panel();
            this.cmdFinish = new System.Windows.Forms.Button();
            this.cmdFinish.Click += new System.EventHandler(this.cmdFinish_Click);
            this.cmdClose = new System.Windows.Forms.Button();
            this.txtFileName = new System.Windows.Forms.TextBox();
            this.txtFileName.TextChanged += new System.EventHandler(this.txtFileName_TextChanged);
            this.Label2 = new System.Windows.Forms.Label();
            this.cmdBrowse = new System.Windows.Forms.Button();
            this.cmdBrowse.Click += new System.EventHandler(this.cmdBrowse_Click);
            this.lnkShowAdvanced = new System.Windows.Forms.LinkLabel();
            this.lnkShowAdvanced.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkShowAdvanced_LinkClicked);
            this.grpHeaders.SuspendLayout();
            this.pnlButtons.SuspendLayout();
            this.SuspendLayout();
            // 
            // grpHeaders
            // 
            this.grpHeaders.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.grpHeaders.Controls.Add(this.lnkRemove);
            this.grpHeaders.Controls.Add(this.lnkAdd);
            this.grpHeaders.Controls.Add(this.txtValue);
            this.grpHeaders.Controls.Add(this.txtKey);
            this.grpHeaders.Controls.Add(this.lvHeaders);
            this.grpHeaders.Location = new System.Drawing.Point(12, 77);
            this.grpHeaders.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.grpHeaders.Name = "grpHeaders";
            this.grpHeaders.Padding = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.grpHeaders.Size = new System.Drawing.Size(612, 200);
            this.grpHeaders.TabIndex = 45;
            this.grpHeaders.TabStop = false;
            this.grpHeaders.Text = "Custom URL Headers";
            this.grpHeaders.Visible = false;
            // 
            // lnkRemove
            // 
            this.lnkRemove.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.lnkRemove.AutoSize = true;
            this.lnkRemove.Enabled = false;
            this.lnkRemove.Location = new System.Drawing.Point(534, 178);
            this.lnkRemove.Name = "lnkRemove";
            this.lnkRemove.Size = new System.Drawing.Size(50, 15);
            this.lnkRemove.TabIndex = 43;
            this.lnkRemove.TabStop = true;
            this.lnkRemove.Text = "Remove";
            // 
            // lnkAdd
            // 
            this.lnkAdd.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.lnkAdd.AutoSize = true;
            this.lnkAdd.Enabled = false;
            this.lnkAdd.Location = new System.Drawing.Point(497, 178);
            this.lnkAdd.Name = "lnkAdd";
            this.lnkAdd.Size = new System.Drawing.Size(29, 15);
            this.lnkAdd.TabIndex = 43;
            this.lnkAdd.TabStop = true;
            this.lnkAdd.Text = "Add";
            // 
            // txtValue
            // 
            this.txtValue.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txtValue.BackColor = System.Drawing.Color.White;
            this.txtValue.Location = new System.Drawing.Point(292, 152);
            this.txtValue.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.txtValue.Name = "txtValue";
            this.txtValue.Size = new System.Drawing.Size(312, 23);
            this.txtValue.TabIndex = 42;
            // 
            // txtKey
            // 
            this.txtKey.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.txtKey.BackColor = System.Drawing.Color.White;
            this.txtKey.Location = new System.Drawing.Point(7, 152);
            this.txtKey.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.txtKey.Name = "txtKey";
            this.txtKey.Size = new System.Drawing.Size(279, 23);
            this.txtKey.TabIndex = 41;
            // 
            // lvHeaders
            // 
            this.lvHeaders.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lvHeaders.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.colKey,
            this.colValue});
            this.lvHeaders.HideSelection = false;
            this.lvHeaders.Location = new System.Drawing.Point(7, 22);
            this.lvHeaders.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.lvHeaders.Name = "lvHeaders";
            this.lvHeaders.Size = new System.Drawing.Size(597, 122);
            this.lvHeaders.TabIndex = 41;
            this.lvHeaders.UseCompatibleStateImageBehavior = false;
            this.lvHeaders.View = System.Windows.Forms.View.Details;
            // 
            // colKey
            // 
            this.colKey.Text = "Key";
            this.colKey.Width = 210;
            // 
            // colValue
            // 
            this.colValue.Text = "Value";
            this.colValue.Width = 282;
            // 
            // pnlButtons
            // 
            this.pnlButtons.Controls.Add(this.cmdFinish);
            this.pnlButtons.Controls.Add(this.cmdClose);
            this.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlButtons.Location = new System.Drawing.Point(0, 82);
            this.pnlButtons.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.pnlButtons.Name = "pnlButtons";
            this.pnlButtons.Size = new System.Drawing.Size(638, 36);
            this.pnlButtons.TabIndex = 44;
            // 
            // cmdFinish
            // 
            this.cmdFinish.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.cmdFinish.BackColor = System.Drawing.SystemColors.Control;
            this.cmdFinish.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.cmdFinish.Enabled = false;
            this.cmdFinish.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.cmdFinish.Location = new System.Drawing.Point(449, 4);
            this.cmdFinish.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.cmdFinish.Name = "cmdFinish";
            this.cmdFinish.Size = new System.Drawing.Size(87, 26);
            this.cmdFinish.TabIndex = 30;
            this.cmdFinish.Text = "&OK";
            this.cmdFinish.UseVisualStyleBackColor = false;
            // 
            // cmdClose
            // 
            this.cmdClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.cmdClose.BackColor = System.Drawing.SystemColors.Control;
            this.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.cmdClose.Location = new System.Drawing.Point(543, 4);
            this.cmdClose.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.cmdClose.Name = "cmdClose";
            this.cmdClose.Size = new System.Drawing.Size(87, 26);
            this.cmdClose.TabIndex = 28;
            this.cmdClose.Text = "&Cancel";
            this.cmdClose.UseVisualStyleBackColor = false;
            // 
            // txtFileName
            // 
            this.txtFileName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txtFileName.BackColor = System.Drawing.Color.White;
            this.txtFileName.Location = new System.Drawing.Point(12, 29);
            this.txtFileName.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.txtFileName.Name = "txtFileName";
            this.txtFileName.Size = new System.Drawing.Size(571, 23);
            this.txtFileName.TabIndex = 42;
            // 
            // Label2
            // 
            this.Label2.AutoSize = true;
            this.Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.Label2.Location = new System.Drawing.Point(12, 10);
            this.Label2.Name = "Label2";
            this.Label2.Size = new System.Drawing.Size(136, 15);
            this.Label2.TabIndex = 43;
            this.Label2.Text = "Select File or Enter a URL";
            this.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // cmdBrowse
            // 
            this.cmdBrowse.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.cmdBrowse.Location = new System.Drawing.Point(590, 29);
            this.cmdBrowse.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.cmdBrowse.Name = "cmdBrowse";
            this.cmdBrowse.Size = new System.Drawing.Size(34, 23);
            this.cmdBrowse.TabIndex = 41;
            this.cmdBrowse.Text = "...";
            this.cmdBrowse.UseVisualStyleBackColor = true;
            // 
            // lnkShowAdvanced
            // 
            this.lnkShowAdvanced.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lnkShowAdvanced.AutoSize = true;
            this.lnkShowAdvanced.Enabled = false;
            this.lnkShowAdvanced.Location = new System.Drawing.Point(435, 55);
            this.lnkShowAdvanced.Name = "lnkShowAdvanced";
            this.lnkShowAdvanced.Size = new System.Drawing.Size(148, 15);
            this.lnkShowAdvanced.TabIndex = 43;
            this.lnkShowAdvanced.TabStop = true;
            this.lnkShowAdvanced.Text = "Show Advanced Properties";
            // 
            // FileSourceEditor
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 15F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(638, 118);
            this.Controls.Add(this.pnlButtons);
            this.Controls.Add(this.grpHeaders);
            this.Controls.Add(this.lnkShowAdvanced);
            this.Controls.Add(this.txtFileName);
            this.Controls.Add(this.Label2);
            this.Controls.Add(this.cmdBrowse);
            this.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.MaximizeBox = false;
            this.Name = "FileSourceEditor";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "File Source Editor";
            this.grpHeaders.ResumeLayout(false);
            this.grpHeaders.PerformLayout();
            this.pnlButtons.ResumeLayout(false);
            this.Shown += new System.EventHandler(this.FileSourceEditor_Shown);
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        private System.Windows.Forms.GroupBox grpHeaders;
        internal System.Windows.Forms.TextBox txtValue;
        internal System.Windows.Forms.TextBox txtKey;
        private System.Windows.Forms.ListView lvHeaders;
        private System.Windows.Forms.ColumnHeader colKey;
        private System.Windows.Forms.ColumnHeader colValue;
        private System.Windows.Forms.LinkLabel lnkRemove;
        private System.Windows.Forms.LinkLabel lnkAdd;
        internal System.Windows.Forms.Panel pnlButtons;
        internal System.Windows.Forms.Button cmdFinish;
        internal System.Windows.Forms.Button cmdClose;
        internal System.Windows.Forms.TextBox txtFileName;
        internal System.Windows.Forms.Label Label2;
        internal System.Windows.Forms.Button cmdBrowse;
        private System.Windows.Forms.LinkLabel lnkShowAdvanced;
    }
}
