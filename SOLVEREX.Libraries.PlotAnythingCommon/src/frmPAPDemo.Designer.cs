namespace SOLVEREX.Libraries.PlotAnythingCommon
{
    partial class frmPAPDemo
    {
        private System.ComponentModel.IContainer components;

        internal System.Windows.Forms.Button cmdRefresh;

        [System.Diagnostics.DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent()
        {
            this.cmdRefresh = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // cmdRefresh
            // 
            this.cmdRefresh.Location = new System.Drawing.Point(33, 60);
            this.cmdRefresh.Name = "cmdRefresh";
            this.cmdRefresh.Size = new System.Drawing.Size(75, 55);
            this.cmdRefresh.TabIndex = 1;
            this.cmdRefresh.Text = "I need a Refresh";
            this.cmdRefresh.UseVisualStyleBackColor = true;
            this.cmdRefresh.Click += new System.EventHandler(this.cmdRefresh_Click);
            // 
            // frmPAPDemo
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.ClientSize = new System.Drawing.Size(402, 429);
            this.Controls.Add(this.cmdRefresh);
            this.Location = new System.Drawing.Point(0, 0);
            this.Name = "frmPAPDemo";
            this.Controls.SetChildIndex(this.cmdRefresh, 0);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
