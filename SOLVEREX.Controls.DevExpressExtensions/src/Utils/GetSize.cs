/*
 * A fixed dialog that lets the user pick an image size in one of three ways. The choices are the
 * original size given to the constructor, the primary screen size scaled by a 1–100% slider, or a
 * width and height typed into spin boxes. The screen size is read only when the form is shown, and
 * the labels are refreshed then and on every slider move. The radio-button handlers enable the
 * controls of the chosen mode. After ShowDialog the caller reads CustomSize, which computes the
 * size from whichever button is checked.
 */
using DevExpress.Utils;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;


namespace SOLVEREX.Controls.DevExpressExtensions.Utils
{
    public class GetSize : System.Windows.Forms.Form
    {
        /// <summary>
        /// Size passed to the constructor; returned in chart-size mode and as the fallback, and
        /// loaded into the spin boxes on show.
        /// </summary>
        private Size m_szOriginal;
        /// <summary>
        /// Primary screen bounds in pixels, zero until the Shown handler fills them, so screen mode
        /// gives 0 by 0 before the form is shown.
        /// </summary>
        private int m_iScreenX;
        private int m_iScreenY;
        private const string SIZE_MASK = "{0} by {1} pixels."; // Width, Height
        internal System.Windows.Forms.Label lblScaleValue;
        internal System.Windows.Forms.Label lblScaledScreen;
        internal System.Windows.Forms.Label Label2;
        internal System.Windows.Forms.TrackBar tbScale;
        internal System.Windows.Forms.Label lblCurrentSize;
        internal System.Windows.Forms.RadioButton optChartSize;
        internal System.Windows.Forms.Button OK_Button;
        internal System.Windows.Forms.Label lblScreenSize;
        internal System.Windows.Forms.Panel pnlCustom;
        internal System.Windows.Forms.Label KryptonLabel2;
        internal System.Windows.Forms.Label KryptonLabel3;
        internal System.Windows.Forms.NumericUpDown knudWidth;
        internal System.Windows.Forms.NumericUpDown knudHeight;
        internal System.Windows.Forms.Label KryptonLabel5;
        internal System.Windows.Forms.Label KryptonLabel4;
        internal System.Windows.Forms.RadioButton optCustom;
        internal System.Windows.Forms.RadioButton optScreen;
        internal System.Windows.Forms.Label KryptonLabel1;
        private System.ComponentModel.IContainer components = null;
        public GetSize(Size szOriginal)
        {
            InitializeComponent();
            m_szOriginal = szOriginal;
        }

        private void OK_Button_Click(object sender, EventArgs e)
        {
            // Setting DialogResult makes ShowDialog return OK; closing through the title bar
            // instead returns Cancel.
            this.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.Close();
        }

        public Size CustomSize
        {
            get
            {
                if (optChartSize.Checked)
                    return m_szOriginal;
                else if (optScreen.Checked)
                {
                    // The slider value of 1–100 becomes a factor: a 1920 by 1080 screen at 50
                    // gives 960 by 540, and Convert.ToInt32 rounds halves to even.
                    double dblScale = (double)tbScale.Value / 100;
                    return new Size(Convert.ToInt32((m_iScreenX * dblScale)), Convert.ToInt32((m_iScreenY * dblScale)));
                }
                else if (optCustom.Checked)
                    return new Size(Convert.ToInt32(knudWidth.Value), Convert.ToInt32(knudHeight.Value));
                else
                    return m_szOriginal;
            }
            set
            {
                // NumericUpDown throws if the value is outside 0 to 100000. The Shown handler
                // reloads both boxes from the original size, so values written here before the
                // form is shown are replaced.
                this.knudWidth.Value = value.Width;
                this.knudHeight.Value = value.Height;
            }
        }

        private void frmGetSize_Shown(object sender, EventArgs e)
        {
            m_iScreenX = Screen.PrimaryScreen.Bounds.Width;
            m_iScreenY = Screen.PrimaryScreen.Bounds.Height;
            this.SetScreenDimsLabels();
            knudWidth.Value = m_szOriginal.Width;
            knudHeight.Value = m_szOriginal.Height;
        }

        /// <summary>
        /// Each of these three handlers also runs when its button is unchecked, and it sets the
        /// enabled states without reading Checked.
        /// </summary>
        private void optCustom_CheckedChanged(object sender, EventArgs e)
        {
            pnlCustom.Enabled = true;
            lblScreenSize.Enabled = false;
            this.lblScaledScreen.Enabled = false;
            lblScaleValue.Enabled = false;
            lblCurrentSize.Enabled = false;
        }

        private void optScreen_CheckedChanged(object sender, EventArgs e)
        {
            pnlCustom.Enabled = false;
            lblScreenSize.Enabled = true;
            this.lblScaledScreen.Enabled = true;
            lblScaleValue.Enabled = true;
            lblCurrentSize.Enabled = false;
        }

        private void optChartSize_CheckedChanged(object sender, EventArgs e)
        {
            pnlCustom.Enabled = false;
            lblScreenSize.Enabled = false;
            this.lblScaledScreen.Enabled = false;
            lblScaleValue.Enabled = false;
            lblCurrentSize.Enabled = true;
        }

        private void tbScale_ValueChanged(object sender, EventArgs e)
        {
            lblScaleValue.Text = tbScale.Value.ToString() + "%";
            this.SetScreenDimsLabels();
        }

        private void SetScreenDimsLabels()
        {
            double dblScale = (double)tbScale.Value / 100;
            string Mask = SIZE_MASK;

            lblCurrentSize.Text = string.Format(Mask, m_szOriginal.Width, m_szOriginal.Height);
            lblScreenSize.Text = "Actual : " + string.Format(Mask, m_iScreenX, m_iScreenY);
            // Unlike CustomSize, this label is not rounded: 1366 at 33% shows 450.78, while
            // CustomSize returns 451.
            lblScaledScreen.Text = "Scaled : " + string.Format(Mask, (m_iScreenX * dblScale), (m_iScreenY * dblScale));

        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout; it checks optScreen and sets the slider to 50, so the dialog opens in
        /// screen mode at half size.
        /// </summary>
        private void InitializeComponent()
        {
            this.lblScaleValue = new System.Windows.Forms.Label();
            this.lblScaledScreen = new System.Windows.Forms.Label();
            this.Label2 = new System.Windows.Forms.Label();
            this.tbScale = new System.Windows.Forms.TrackBar();
            this.lblCurrentSize = new System.Windows.Forms.Label();
            this.optChartSize = new System.Windows.Forms.RadioButton();
            this.OK_Button = new System.Windows.Forms.Button();
            this.lblScreenSize = new System.Windows.Forms.Label();
            this.pnlCustom = new System.Windows.Forms.Panel();
            this.KryptonLabel2 = new System.Windows.Forms.Label();
            this.KryptonLabel3 = new System.Windows.Forms.Label();
            this.knudWidth = new System.Windows.Forms.NumericUpDown();
            this.knudHeight = new System.Windows.Forms.NumericUpDown();
            this.KryptonLabel5 = new System.Windows.Forms.Label();
            this.KryptonLabel4 = new System.Windows.Forms.Label();
            this.optCustom = new System.Windows.Forms.RadioButton();
            this.optScreen = new System.Windows.Forms.RadioButton();
            this.KryptonLabel1 = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.tbScale)).BeginInit();
            this.pnlCustom.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.knudWidth)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.knudHeight)).BeginInit();
            this.SuspendLayout();
            // 
            // lblScaleValue
            // 
            this.lblScaleValue.AutoSize = true;
            this.lblScaleValue.Location = new System.Drawing.Point(276, 122);
            this.lblScaleValue.Name = "lblScaleValue";
            this.lblScaleValue.Size = new System.Drawing.Size(27, 13);
            this.lblScaleValue.TabIndex = 32;
            this.lblScaleValue.Text = "50%";
            // 
            // lblScaledScreen
            // 
            this.lblScaledScreen.AutoSize = true;
            this.lblScaledScreen.Location = new System.Drawing.Point(61, 174);
            this.lblScaledScreen.Name = "lblScaledScreen";
            this.lblScaledScreen.Size = new System.Drawing.Size(106, 13);
            this.lblScaledScreen.TabIndex = 31;
            this.lblScaledScreen.Text = "Width x Height pixels";
            // 
            // Label2
            // 
            this.Label2.AutoSize = true;
            this.Label2.Location = new System.Drawing.Point(61, 122);
            this.Label2.Name = "Label2";
            this.Label2.Size = new System.Drawing.Size(34, 13);
            this.Label2.TabIndex = 30;
            this.Label2.Text = "Scale";
            // 
            // tbScale
            // 
            this.tbScale.AutoSize = false;
            this.tbScale.Location = new System.Drawing.Point(101, 118);
            this.tbScale.Maximum = 100;
            this.tbScale.Minimum = 1;
            this.tbScale.Name = "tbScale";
            this.tbScale.Size = new System.Drawing.Size(169, 20);
            this.tbScale.TabIndex = 29;
            this.tbScale.TickFrequency = 10;
            this.tbScale.TickStyle = System.Windows.Forms.TickStyle.None;
            this.tbScale.Value = 50;
            this.tbScale.ValueChanged += new System.EventHandler(this.tbScale_ValueChanged);
            // 
            // lblCurrentSize
            // 
            this.lblCurrentSize.AutoSize = true;
            this.lblCurrentSize.Location = new System.Drawing.Point(61, 67);
            this.lblCurrentSize.Name = "lblCurrentSize";
            this.lblCurrentSize.Size = new System.Drawing.Size(106, 13);
            this.lblCurrentSize.TabIndex = 25;
            this.lblCurrentSize.Text = "Width x Height pixels";
            // 
            // optChartSize
            // 
            this.optChartSize.AutoSize = true;
            this.optChartSize.Font = new System.Drawing.Font("Segoe UI Semibold", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.optChartSize.Location = new System.Drawing.Point(39, 41);
            this.optChartSize.Name = "optChartSize";
            this.optChartSize.Size = new System.Drawing.Size(115, 17);
            this.optChartSize.TabIndex = 26;
            this.optChartSize.Text = "Current Chart Size";
            this.optChartSize.UseVisualStyleBackColor = true;
            this.optChartSize.CheckedChanged += new System.EventHandler(this.optChartSize_CheckedChanged);
            // 
            // OK_Button
            // 
            this.OK_Button.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.OK_Button.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.OK_Button.Location = new System.Drawing.Point(237, 305);
            this.OK_Button.Name = "OK_Button";
            this.OK_Button.Size = new System.Drawing.Size(75, 23);
            this.OK_Button.TabIndex = 19;
            this.OK_Button.Text = "OK";
            this.OK_Button.Click += new System.EventHandler(this.OK_Button_Click);
            // 
            // lblScreenSize
            // 
            this.lblScreenSize.AutoSize = true;
            this.lblScreenSize.Location = new System.Drawing.Point(61, 152);
            this.lblScreenSize.Name = "lblScreenSize";
            this.lblScreenSize.Size = new System.Drawing.Size(106, 13);
            this.lblScreenSize.TabIndex = 21;
            this.lblScreenSize.Text = "Width x Height pixels";
            // 
            // pnlCustom
            // 
            this.pnlCustom.Controls.Add(this.KryptonLabel2);
            this.pnlCustom.Controls.Add(this.KryptonLabel3);
            this.pnlCustom.Controls.Add(this.knudWidth);
            this.pnlCustom.Controls.Add(this.knudHeight);
            this.pnlCustom.Controls.Add(this.KryptonLabel5);
            this.pnlCustom.Controls.Add(this.KryptonLabel4);
            this.pnlCustom.Enabled = false;
            this.pnlCustom.Location = new System.Drawing.Point(58, 222);
            this.pnlCustom.Name = "pnlCustom";
            this.pnlCustom.Size = new System.Drawing.Size(251, 67);
            this.pnlCustom.TabIndex = 24;
            // 
            // KryptonLabel2
            // 
            this.KryptonLabel2.Location = new System.Drawing.Point(3, 12);
            this.KryptonLabel2.Name = "KryptonLabel2";
            this.KryptonLabel2.Size = new System.Drawing.Size(43, 20);
            this.KryptonLabel2.TabIndex = 2;
            this.KryptonLabel2.Text = "Width";
            // 
            // KryptonLabel3
            // 
            this.KryptonLabel3.Location = new System.Drawing.Point(151, 13);
            this.KryptonLabel3.Name = "KryptonLabel3";
            this.KryptonLabel3.Size = new System.Drawing.Size(41, 20);
            this.KryptonLabel3.TabIndex = 3;
            this.KryptonLabel3.Text = "pixels";
            // 
            // knudWidth
            // 
            this.knudWidth.Location = new System.Drawing.Point(52, 12);
            this.knudWidth.Maximum = new decimal(new int[] {
            100000,
            0,
            0,
            0});
            this.knudWidth.Name = "knudWidth";
            this.knudWidth.Size = new System.Drawing.Size(98, 20);
            this.knudWidth.TabIndex = 4;
            // 
            // knudHeight
            // 
            this.knudHeight.Location = new System.Drawing.Point(52, 38);
            this.knudHeight.Maximum = new decimal(new int[] {
            100000,
            0,
            0,
            0});
            this.knudHeight.Name = "knudHeight";
            this.knudHeight.Size = new System.Drawing.Size(98, 20);
            this.knudHeight.TabIndex = 7;
            // 
            // KryptonLabel5
            // 
            this.KryptonLabel5.Location = new System.Drawing.Point(3, 40);
            this.KryptonLabel5.Name = "KryptonLabel5";
            this.KryptonLabel5.Size = new System.Drawing.Size(47, 20);
            this.KryptonLabel5.TabIndex = 5;
            this.KryptonLabel5.Text = "Height";
            // 
            // KryptonLabel4
            // 
            this.KryptonLabel4.Location = new System.Drawing.Point(151, 39);
            this.KryptonLabel4.Name = "KryptonLabel4";
            this.KryptonLabel4.Size = new System.Drawing.Size(41, 20);
            this.KryptonLabel4.TabIndex = 6;
            this.KryptonLabel4.Text = "pixels";
            // 
            // optCustom
            // 
            this.optCustom.AutoSize = true;
            this.optCustom.Font = new System.Drawing.Font("Segoe UI Semibold", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.optCustom.Location = new System.Drawing.Point(39, 201);
            this.optCustom.Name = "optCustom";
            this.optCustom.Size = new System.Drawing.Size(87, 17);
            this.optCustom.TabIndex = 23;
            this.optCustom.Text = "Custom Size";
            this.optCustom.UseVisualStyleBackColor = true;
            this.optCustom.CheckedChanged += new System.EventHandler(this.optCustom_CheckedChanged);
            // 
            // optScreen
            // 
            this.optScreen.AutoSize = true;
            this.optScreen.Checked = true;
            this.optScreen.Font = new System.Drawing.Font("Segoe UI Semibold", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.optScreen.Location = new System.Drawing.Point(39, 92);
            this.optScreen.Name = "optScreen";
            this.optScreen.Size = new System.Drawing.Size(81, 17);
            this.optScreen.TabIndex = 22;
            this.optScreen.TabStop = true;
            this.optScreen.Text = "Screen Size";
            this.optScreen.UseVisualStyleBackColor = true;
            this.optScreen.CheckedChanged += new System.EventHandler(this.optScreen_CheckedChanged);
            // 
            // KryptonLabel1
            // 
            this.KryptonLabel1.AutoSize = true;
            this.KryptonLabel1.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.KryptonLabel1.Location = new System.Drawing.Point(13, 12);
            this.KryptonLabel1.Name = "KryptonLabel1";
            this.KryptonLabel1.Size = new System.Drawing.Size(103, 13);
            this.KryptonLabel1.TabIndex = 20;
            this.KryptonLabel1.Text = "Image Dimensions";
            // 
            // GetSize
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(325, 340);
            this.Controls.Add(this.lblScaleValue);
            this.Controls.Add(this.lblScaledScreen);
            this.Controls.Add(this.Label2);
            this.Controls.Add(this.tbScale);
            this.Controls.Add(this.lblCurrentSize);
            this.Controls.Add(this.optChartSize);
            this.Controls.Add(this.OK_Button);
            this.Controls.Add(this.lblScreenSize);
            this.Controls.Add(this.pnlCustom);
            this.Controls.Add(this.optCustom);
            this.Controls.Add(this.optScreen);
            this.Controls.Add(this.KryptonLabel1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Name = "GetSize";
            this.ShowInTaskbar = false;
            this.Text = "Image Size Options";
            this.Shown += new System.EventHandler(this.frmGetSize_Shown);
            ((System.ComponentModel.ISupportInitialize)(this.tbScale)).EndInit();
            this.pnlCustom.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.knudWidth)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.knudHeight)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        
    }
}
