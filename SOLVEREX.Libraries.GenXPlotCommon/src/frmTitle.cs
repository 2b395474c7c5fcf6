/*
 * Lets the user edit a TitleSettings object's custom title text, title visibility and font through
 * this form. Initialize must be called first: it stores the settings and copies their values into
 * the controls, and until then Apply and OK change nothing. Apply and OK both call
 * ApplyProperties, which writes every control back to the settings between BeginUpdate and
 * EndUpdate. OK then closes the form.
 */
using System;
using System.Windows.Forms;

namespace SOLVEREX.Libraries.GenXPlotCommon
{
    /// <summary>
    /// Apply writes the controls to the settings and leaves the form open, so the user can apply
    /// several times; OK writes once more and closes.
    /// </summary>
    public class frmTitle : DevExpress.XtraEditors.XtraForm
    {
        /// <summary>
        /// Set only by Initialize. While it is null, ApplyProperties skips all writes.
        /// </summary>
        private TitleSettings m_oSettings;

        /// <summary>
        /// The font this form created for the font list's drop-down, if any.
        /// </summary>
        private System.Drawing.Font m_oDropDownFont;

        /// <summary>
        /// Holds designer components; Dispose releases it only when disposing is true.
        /// </summary>
        private System.ComponentModel.IContainer components;
        internal Krypton.Toolkit.KryptonTextBox ktxtLabel;
        /// <summary>
        /// Shown as a close-style button inside ktxtLabel, added through its ButtonSpecs, rather
        /// than as a separate control.
        /// </summary>
        internal Krypton.Toolkit.ButtonSpecAny btnClearCustomAxisTitle;
        internal Krypton.Toolkit.KryptonLabel klblTitle;
        internal Krypton.Toolkit.KryptonCheckBox kchkItalic;
        internal Krypton.Toolkit.KryptonCheckBox kchkBold;
        internal Krypton.Toolkit.KryptonLabel KryptonLabel2;
        internal Krypton.Toolkit.KryptonNumericUpDown nudFontSize;
        internal Krypton.Toolkit.KryptonLabel KryptonLabel1;
        internal Krypton.Toolkit.KryptonCheckBox kchkVisible;
        internal DevExpress.XtraEditors.SimpleButton kbtnApply;
        /// <summary>
        /// EditValue holds the family name; ApplyProperties turns it back into a string.
        /// </summary>
        internal DevExpress.XtraEditors.FontEdit feFontFamily;
        internal Krypton.Toolkit.KryptonLabel KryptonLabel3;
        internal Krypton.Toolkit.KryptonLabel KryptonLabel4;
        internal DevExpress.XtraEditors.SimpleButton btnOK;
        internal DevExpress.XtraEditors.SeparatorControl SeparatorControl1;
        internal Krypton.Toolkit.KryptonLabel KryptonLabel5;

        public frmTitle()
        {
            // Builds the controls and wires the click and ValueChanged handlers; the values shown
            // are designer defaults, such as Bold ticked and size 10, until Initialize replaces
            // them.
            InitializeComponent();
        }

        /// <summary>
        /// oSettings and its TitleFont must not be null: the first reads throw otherwise, after
        /// m_oSettings has already been set.
        /// </summary>
        public void Initialize(TitleSettings oSettings)
        {
            m_oSettings = oSettings;
            ktxtLabel.Text = oSettings.ChartCustomTitle;
            kchkVisible.Checked = m_oSettings.ShowTitle;
            feFontFamily.EditValue = oSettings.TitleFont.Family;
            // Setting the value raises ValueChanged, so the font list's drop-down is resized here
            // too. The designer limits this control to 5 through 90.
            nudFontSize.Value = oSettings.TitleFont.Size;
            // Each flag is tested on its own, so a Bold|Italic style ticks both boxes.
            kchkBold.Checked = oSettings.TitleFont.Style.HasFlag(System.Drawing.FontStyle.Bold);
            kchkItalic.Checked = oSettings.TitleFont.Style.HasFlag(System.Drawing.FontStyle.Italic);
        }

        private void kbtnApply_Click(object sender, EventArgs e)
        {
            ApplyProperties();
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            ApplyProperties();
            Close();
        }

        private void ApplyProperties()
        {
            if (m_oSettings != null)
            {
                m_oSettings.BeginUpdate();
                m_oSettings.ChartCustomTitle = ktxtLabel.Text;
                m_oSettings.ShowTitle = kchkVisible.Checked;
                // Convert.ToString returns an empty string when EditValue is null, so a cleared
                // font box stores an empty family rather than null.
                m_oSettings.TitleFont.Family = Convert.ToString(feFontFamily.EditValue);
                // Math.Round on a decimal rounds midpoints to even, so 12.5 becomes 12 and 13.5
                // becomes 14.
                m_oSettings.TitleFont.Size = (int)Math.Round(nudFontSize.Value);
                // The style is reset to Regular before the flags are added back. Otherwise,
                // unticking Bold would leave the old Bold flag set.
                m_oSettings.TitleFont.Style = System.Drawing.FontStyle.Regular;
                // For example, Bold ticked and Italic unticked gives Regular | Bold, which is just
                // Bold; both ticked gives Bold | Italic.
                if (kchkBold.Checked)
                    m_oSettings.TitleFont.Style |= System.Drawing.FontStyle.Bold;
                if (kchkItalic.Checked)
                    m_oSettings.TitleFont.Style |= System.Drawing.FontStyle.Italic;
                // Called only after every property has been written, so the batch is closed with
                // the final values in place.
                m_oSettings.EndUpdate(false);
            }
        }

        private void btnClearCustomAxisTitle_Click(object sender, EventArgs e)
        {
            // The label beside the box says an empty title means the default chart title is used.
            ktxtLabel.Text = "";
        }

        /// <summary>
        /// The new font is created and assigned before the old one is disposed, so the drop-down
        /// never refers to a disposed font.
        /// </summary>
        private void nudFontSize_ValueChanged(object sender, EventArgs e)
        {
            // Only the drop-down list's font follows the chosen size; its family stays the default
            // control font.
            System.Drawing.Font oOldFont = m_oDropDownFont;
            // Convert.ToInt32 on a decimal also rounds midpoints to even, matching the size
            // written by ApplyProperties.
            m_oDropDownFont = new System.Drawing.Font(Control.DefaultFont.Name, Convert.ToInt32(nudFontSize.Value));
            feFontFamily.Properties.AppearanceDropDown.Font = m_oDropDownFont;
            if (oOldFont != null)
                oOldFont.Dispose();
        }

        [System.Diagnostics.DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            // The designer's components are disposed only on an explicit dispose, not when called
            // from a finalizer.
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
            // The drop-down font is released after base.Dispose has torn down the controls that
            // use it, and the field is nulled so a repeat call skips it.
            if (disposing && m_oDropDownFont != null)
            {
                m_oDropDownFont.Dispose();
                m_oDropDownFont = null;
            }
        }

        /// <summary>
        /// Each handler is attached right after its control is created; BeginInit/EndInit and
        /// SuspendLayout/ResumeLayout enclose the property settings so the editors and layout apply
        /// them together.
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent()
        {
            kchkItalic = new Krypton.Toolkit.KryptonCheckBox();
            kchkBold = new Krypton.Toolkit.KryptonCheckBox();
            KryptonLabel2 = new Krypton.Toolkit.KryptonLabel();
            nudFontSize = new Krypton.Toolkit.KryptonNumericUpDown();
            nudFontSize.ValueChanged += new EventHandler(nudFontSize_ValueChanged);
            KryptonLabel1 = new Krypton.Toolkit.KryptonLabel();
            ktxtLabel = new Krypton.Toolkit.KryptonTextBox();
            btnClearCustomAxisTitle = new Krypton.Toolkit.ButtonSpecAny();
            btnClearCustomAxisTitle.Click += new EventHandler(btnClearCustomAxisTitle_Click);
            klblTitle = new Krypton.Toolkit.KryptonLabel();
            kchkVisible = new Krypton.Toolkit.KryptonCheckBox();
            kbtnApply = new DevExpress.XtraEditors.SimpleButton();
            kbtnApply.Click += new EventHandler(kbtnApply_Click);
            feFontFamily = new DevExpress.XtraEditors.FontEdit();
            KryptonLabel3 = new Krypton.Toolkit.KryptonLabel();
            KryptonLabel4 = new Krypton.Toolkit.KryptonLabel();
            btnOK = new DevExpress.XtraEditors.SimpleButton();
            btnOK.Click += new EventHandler(btnOK_Click);
            SeparatorControl1 = new DevExpress.XtraEditors.SeparatorControl();
            KryptonLabel5 = new Krypton.Toolkit.KryptonLabel();
            ((System.ComponentModel.ISupportInitialize)feFontFamily.Properties).BeginInit();
            ((System.ComponentModel.ISupportInitialize)SeparatorControl1).BeginInit();
            SuspendLayout();
            //
            // kchkItalic
            //
            kchkItalic.AutoSize = false;
            kchkItalic.CheckPosition = Krypton.Toolkit.VisualOrientation.Right;
            kchkItalic.Location = new System.Drawing.Point(233, 182);
            kchkItalic.Name = "kchkItalic";
            kchkItalic.Size = new System.Drawing.Size(103, 20);
            kchkItalic.TabIndex = 48;
            kchkItalic.Values.Text = "Italic";
            //
            // kchkBold
            //
            kchkBold.AutoSize = false;
            kchkBold.Checked = true;
            kchkBold.CheckPosition = Krypton.Toolkit.VisualOrientation.Right;
            kchkBold.CheckState = CheckState.Checked;
            kchkBold.Location = new System.Drawing.Point(233, 156);
            kchkBold.Name = "kchkBold";
            kchkBold.Size = new System.Drawing.Size(103, 20);
            kchkBold.TabIndex = 47;
            kchkBold.Values.Text = "Bold";
            //
            // KryptonLabel2
            //
            KryptonLabel2.Location = new System.Drawing.Point(24, 154);
            KryptonLabel2.Name = "KryptonLabel2";
            KryptonLabel2.Size = new System.Drawing.Size(32, 20);
            KryptonLabel2.TabIndex = 46;
            KryptonLabel2.Values.Text = "Size";
            //
            // nudFontSize
            //
            nudFontSize.Location = new System.Drawing.Point(76, 154);
            nudFontSize.Maximum = new decimal(new int[] { 90, 0, 0, 0 });
            nudFontSize.Minimum = new decimal(new int[] { 5, 0, 0, 0 });
            nudFontSize.Name = "nudFontSize";
            nudFontSize.Size = new System.Drawing.Size(77, 22);
            nudFontSize.TabIndex = 45;
            nudFontSize.Value = new decimal(new int[] { 10, 0, 0, 0 });
            //
            // KryptonLabel1
            //
            KryptonLabel1.LabelStyle = Krypton.Toolkit.LabelStyle.BoldControl;
            KryptonLabel1.Location = new System.Drawing.Point(3, 93);
            KryptonLabel1.Name = "KryptonLabel1";
            KryptonLabel1.Size = new System.Drawing.Size(66, 20);
            KryptonLabel1.TabIndex = 44;
            KryptonLabel1.Values.Text = "Title Font";
            //
            // ktxtLabel
            //
            ktxtLabel.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            ktxtLabel.ButtonSpecs.AddRange(new Krypton.Toolkit.ButtonSpecAny[] { btnClearCustomAxisTitle });
            ktxtLabel.Location = new System.Drawing.Point(9, 27);
            ktxtLabel.Name = "ktxtLabel";
            ktxtLabel.Size = new System.Drawing.Size(427, 23);
            ktxtLabel.TabIndex = 27;
            //
            // btnClearCustomAxisTitle
            //
            btnClearCustomAxisTitle.Type = Krypton.Toolkit.PaletteButtonSpecStyle.Close;
            btnClearCustomAxisTitle.UniqueName = "93265EE2F354434076A03AE01BD8FF0D";
            //
            // klblTitle
            //
            klblTitle.LabelStyle = Krypton.Toolkit.LabelStyle.BoldControl;
            klblTitle.Location = new System.Drawing.Point(2, 7);
            klblTitle.Name = "klblTitle";
            klblTitle.Size = new System.Drawing.Size(119, 20);
            klblTitle.TabIndex = 28;
            klblTitle.Values.Text = "Custom Chart Title";
            //
            // kchkVisible
            //
            kchkVisible.CheckPosition = Krypton.Toolkit.VisualOrientation.Right;
            kchkVisible.LabelStyle = Krypton.Toolkit.LabelStyle.BoldControl;
            kchkVisible.Location = new System.Drawing.Point(2, 62);
            kchkVisible.Name = "kchkVisible";
            kchkVisible.Size = new System.Drawing.Size(84, 20);
            kchkVisible.TabIndex = 49;
            kchkVisible.Values.Text = "Show Title";
            //
            // kbtnApply
            //
            kbtnApply.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            kbtnApply.Location = new System.Drawing.Point(250, 232);
            kbtnApply.Name = "kbtnApply";
            kbtnApply.Size = new System.Drawing.Size(90, 25);
            kbtnApply.TabIndex = 1;
            kbtnApply.Text = "Apply";
            //
            // feFontFamily
            //
            feFontFamily.Location = new System.Drawing.Point(76, 119);
            feFontFamily.Name = "feFontFamily";
            feFontFamily.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] { new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo) });
            feFontFamily.Size = new System.Drawing.Size(260, 20);
            feFontFamily.TabIndex = 51;
            //
            // KryptonLabel3
            //
            KryptonLabel3.Location = new System.Drawing.Point(24, 119);
            KryptonLabel3.Name = "KryptonLabel3";
            KryptonLabel3.Size = new System.Drawing.Size(45, 20);
            KryptonLabel3.TabIndex = 54;
            KryptonLabel3.Values.Text = "Family";
            //
            // KryptonLabel4
            //
            KryptonLabel4.Location = new System.Drawing.Point(173, 156);
            KryptonLabel4.Name = "KryptonLabel4";
            KryptonLabel4.Size = new System.Drawing.Size(37, 20);
            KryptonLabel4.TabIndex = 55;
            KryptonLabel4.Values.Text = "Style";
            //
            // btnOK
            //
            btnOK.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            btnOK.Location = new System.Drawing.Point(346, 232);
            btnOK.Name = "btnOK";
            btnOK.Size = new System.Drawing.Size(90, 25);
            btnOK.TabIndex = 66;
            btnOK.Text = "OK";
            //
            // SeparatorControl1
            //
            SeparatorControl1.Anchor = AnchorStyles.Left | AnchorStyles.Right;
            SeparatorControl1.Location = new System.Drawing.Point(2, 208);
            SeparatorControl1.Name = "SeparatorControl1";
            SeparatorControl1.Size = new System.Drawing.Size(444, 21);
            SeparatorControl1.TabIndex = 75;
            //
            // KryptonLabel5
            //
            KryptonLabel5.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            KryptonLabel5.LabelStyle = Krypton.Toolkit.LabelStyle.ItalicControl;
            KryptonLabel5.Location = new System.Drawing.Point(219, 7);
            KryptonLabel5.Name = "KryptonLabel5";
            KryptonLabel5.Size = new System.Drawing.Size(217, 20);
            KryptonLabel5.TabIndex = 76;
            KryptonLabel5.Values.Text = "Clear this to use the default Chart Title";
            //
            // frmTitle
            //
            AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(443, 263);
            Controls.Add(KryptonLabel5);
            Controls.Add(SeparatorControl1);
            Controls.Add(btnOK);
            Controls.Add(KryptonLabel4);
            Controls.Add(KryptonLabel3);
            Controls.Add(feFontFamily);
            Controls.Add(kchkVisible);
            Controls.Add(klblTitle);
            Controls.Add(kbtnApply);
            Controls.Add(ktxtLabel);
            Controls.Add(kchkItalic);
            Controls.Add(KryptonLabel1);
            Controls.Add(kchkBold);
            Controls.Add(nudFontSize);
            Controls.Add(KryptonLabel2);
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            MinimumSize = new System.Drawing.Size(295, 250);
            Name = "frmTitle";
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.Manual;
            ((System.ComponentModel.ISupportInitialize)feFontFamily.Properties).EndInit();
            ((System.ComponentModel.ISupportInitialize)SeparatorControl1).EndInit();
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
