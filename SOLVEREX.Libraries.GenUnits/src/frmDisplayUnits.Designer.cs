using System;
using SOLVEREX.Libraries.GenUnits;

namespace SOLVEREX.Libraries.GenUnits
{
    public partial class frmDisplayUnits : System.Windows.Forms.Form
    {
        //Form overrides dispose to clean up the component list.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private System.ComponentModel.IContainer components;

        //NOTE: The following procedure is required by the Windows Form Designer
        //It can be modified using the Windows Form Designer.  
        //Do not modify it using the code editor.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this._cboUnitType = new System.Windows.Forms.ComboBox();
            this._cboUnitType.SelectedIndexChanged += new System.EventHandler(this.cboUnitType_SelectedIndexChanged);
            this.cboInternalUnit = new System.Windows.Forms.ComboBox();
            this.cboDisplayUnit = new System.Windows.Forms.ComboBox();
            this._cmdOK = new System.Windows.Forms.Button();
            this._cmdOK.Click += new System.EventHandler(this.cmdOK_Click);
            this.cmdCancel = new System.Windows.Forms.Button();
            this.Label10 = new System.Windows.Forms.Label();
            this.Label5 = new System.Windows.Forms.Label();
            this.Label8 = new System.Windows.Forms.Label();
            this._optNoUnit = new System.Windows.Forms.RadioButton();
            this._optNoUnit.CheckedChanged += new System.EventHandler(this.optNoUnit_CheckedChanged);
            this._optUnit = new System.Windows.Forms.RadioButton();
            this._optUnit.CheckedChanged += new System.EventHandler(this.optNoUnit_CheckedChanged);
            this.SuspendLayout();
            //
            //cboUnitType
            //
            this._cboUnitType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this._cboUnitType.Enabled = false;
            this._cboUnitType.FormattingEnabled = true;
            this._cboUnitType.Location = new System.Drawing.Point(46, 93);
            this._cboUnitType.Name = "_cboUnitType";
            this._cboUnitType.Size = new System.Drawing.Size(272, 21);
            this._cboUnitType.TabIndex = 40;
            //
            //cboInternalUnit
            //
            this.cboInternalUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboInternalUnit.Enabled = false;
            this.cboInternalUnit.FormattingEnabled = true;
            this.cboInternalUnit.Location = new System.Drawing.Point(46, 142);
            this.cboInternalUnit.Name = "cboInternalUnit";
            this.cboInternalUnit.Size = new System.Drawing.Size(272, 21);
            this.cboInternalUnit.TabIndex = 41;
            //
            //cboDisplayUnit
            //
            this.cboDisplayUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboDisplayUnit.Enabled = false;
            this.cboDisplayUnit.FormattingEnabled = true;
            this.cboDisplayUnit.Location = new System.Drawing.Point(46, 191);
            this.cboDisplayUnit.Name = "cboDisplayUnit";
            this.cboDisplayUnit.Size = new System.Drawing.Size(272, 21);
            this.cboDisplayUnit.TabIndex = 42;
            //
            //cmdOK
            //
            this._cmdOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this._cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this._cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this._cmdOK.Location = new System.Drawing.Point(162, 232);
            this._cmdOK.Name = "_cmdOK";
            this._cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this._cmdOK.Size = new System.Drawing.Size(75, 23);
            this._cmdOK.TabIndex = 43;
            this._cmdOK.Text = "&OK";
            this._cmdOK.UseVisualStyleBackColor = true;
            //
            //cmdCancel
            //
            this.cmdCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.cmdCancel.Location = new System.Drawing.Point(243, 232);
            this.cmdCancel.Name = "cmdCancel";
            this.cmdCancel.Size = new System.Drawing.Size(75, 23);
            this.cmdCancel.TabIndex = 44;
            this.cmdCancel.Text = "&Cancel";
            this.cmdCancel.UseVisualStyleBackColor = true;
            //
            //Label10
            //
            this.Label10.AutoSize = true;
            this.Label10.Location = new System.Drawing.Point(43, 175);
            this.Label10.Name = "Label10";
            this.Label10.Size = new System.Drawing.Size(69, 13);
            this.Label10.TabIndex = 47;
            this.Label10.Text = "Display Unit";
            //
            //Label5
            //
            this.Label5.AutoSize = true;
            this.Label5.Location = new System.Drawing.Point(43, 126);
            this.Label5.Name = "Label5";
            this.Label5.Size = new System.Drawing.Size(72, 13);
            this.Label5.TabIndex = 46;
            this.Label5.Text = "Internal Unit";
            //
            //Label8
            //
            this.Label8.AutoSize = true;
            this.Label8.Location = new System.Drawing.Point(43, 77);
            this.Label8.Name = "Label8";
            this.Label8.Size = new System.Drawing.Size(55, 13);
            this.Label8.TabIndex = 45;
            this.Label8.Text = "Unit Type";
            //
            //optNoUnit
            //
            this._optNoUnit.AutoSize = true;
            this._optNoUnit.Checked = true;
            this._optNoUnit.Font = new System.Drawing.Font("Segoe UI", 8.25f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            this._optNoUnit.Location = new System.Drawing.Point(12, 12);
            this._optNoUnit.Name = "_optNoUnit";
            this._optNoUnit.Size = new System.Drawing.Size(196, 17);
            this._optNoUnit.TabIndex = 49;
            this._optNoUnit.TabStop = true;
            this._optNoUnit.Text = "Do NOT use any Unit Conversion";
            this._optNoUnit.UseVisualStyleBackColor = true;
            //
            //optUnit
            //
            this._optUnit.AutoSize = true;
            this._optUnit.Font = new System.Drawing.Font("Segoe UI", 8.25f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            this._optUnit.Location = new System.Drawing.Point(12, 45);
            this._optUnit.Name = "_optUnit";
            this._optUnit.Size = new System.Drawing.Size(229, 17);
            this._optUnit.TabIndex = 50;
            this._optUnit.Text = "Use the Unit Conversion defined below";
            this._optUnit.UseVisualStyleBackColor = true;
            //
            //frmDisplayUnits
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(333, 267);
            this.Controls.Add(this._optUnit);
            this.Controls.Add(this._optNoUnit);
            this.Controls.Add(this.Label10);
            this.Controls.Add(this.Label5);
            this.Controls.Add(this.Label8);
            this.Controls.Add(this.cmdCancel);
            this.Controls.Add(this._cmdOK);
            this.Controls.Add(this.cboDisplayUnit);
            this.Controls.Add(this.cboInternalUnit);
            this.Controls.Add(this._cboUnitType);
            this.Font = new System.Drawing.Font("Segoe UI", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Name = "frmDisplayUnits";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.Text = "Display Units";
            this.Shown += new System.EventHandler(this.frmDisplayUnits_Shown);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        private System.Windows.Forms.ComboBox _cboUnitType;

        internal System.Windows.Forms.ComboBox cboUnitType
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get { return _cboUnitType; }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_cboUnitType != null)
                {
                    _cboUnitType.SelectedIndexChanged -= cboUnitType_SelectedIndexChanged;
                }
                _cboUnitType = value;
                if (_cboUnitType != null)
                {
                    _cboUnitType.SelectedIndexChanged += cboUnitType_SelectedIndexChanged;
                }
            }
        }

        internal System.Windows.Forms.ComboBox cboInternalUnit;
        internal System.Windows.Forms.ComboBox cboDisplayUnit;
        private System.Windows.Forms.Button _cmdOK;

        internal System.Windows.Forms.Button cmdOK
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get { return _cmdOK; }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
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

        internal System.Windows.Forms.Button cmdCancel;
        internal System.Windows.Forms.Label Label10;
        internal System.Windows.Forms.Label Label5;
        internal System.Windows.Forms.Label Label8;
        private System.Windows.Forms.RadioButton _optNoUnit;

        internal System.Windows.Forms.RadioButton optNoUnit
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get { return _optNoUnit; }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_optNoUnit != null)
                {
                    _optNoUnit.CheckedChanged -= optNoUnit_CheckedChanged;
                }
                _optNoUnit = value;
                if (_optNoUnit != null)
                {
                    _optNoUnit.CheckedChanged += optNoUnit_CheckedChanged;
                }
            }
        }

        private System.Windows.Forms.RadioButton _optUnit;

        internal System.Windows.Forms.RadioButton optUnit
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            get { return _optUnit; }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_optUnit != null)
                {
                    _optUnit.CheckedChanged -= optNoUnit_CheckedChanged;
                }
                _optUnit = value;
                if (_optUnit != null)
                {
                    _optUnit.CheckedChanged += optNoUnit_CheckedChanged;
                }
            }
        }
    }
}
