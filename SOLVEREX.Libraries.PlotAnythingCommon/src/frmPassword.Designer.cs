namespace SOLVEREX.Libraries.PlotAnythingCommon
{
    partial class frmPassword
    {

        //Form overrides dispose to clean up the component list.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components is not null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        private System.ComponentModel.IContainer components;

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            pConfirmPassword = new System.Windows.Forms.Panel();
            txtConfirmPassword = new System.Windows.Forms.TextBox();
            Label6 = new System.Windows.Forms.Label();
            OK_Button = new System.Windows.Forms.Button();
            ErrorProvider1 = new System.Windows.Forms.ErrorProvider(components);
            Panel2 = new System.Windows.Forms.Panel();
            TableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            Cancel_Button = new System.Windows.Forms.Button();
            txtPassword = new System.Windows.Forms.TextBox();
            pPassword = new System.Windows.Forms.Panel();
            Label5 = new System.Windows.Forms.Label();
            lblCaption = new System.Windows.Forms.Label();
            pConfirmPassword.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)ErrorProvider1).BeginInit();
            Panel2.SuspendLayout();
            TableLayoutPanel1.SuspendLayout();
            pPassword.SuspendLayout();
            SuspendLayout();
            // 
            // pConfirmPassword
            // 
            pConfirmPassword.Controls.Add(txtConfirmPassword);
            pConfirmPassword.Controls.Add(Label6);
            pConfirmPassword.Dock = System.Windows.Forms.DockStyle.Top;
            pConfirmPassword.Location = new System.Drawing.Point(0, 61);
            pConfirmPassword.Name = "pConfirmPassword";
            pConfirmPassword.Size = new System.Drawing.Size(371, 26);
            pConfirmPassword.TabIndex = 1;
            // 
            // txtConfirmPassword
            // 
            txtConfirmPassword.Location = new System.Drawing.Point(125, 4);
            txtConfirmPassword.MaxLength = 20;
            txtConfirmPassword.Name = "txtConfirmPassword";
            txtConfirmPassword.Size = new System.Drawing.Size(228, 20);
            txtConfirmPassword.TabIndex = 0;
            txtConfirmPassword.UseSystemPasswordChar = true;
            // 
            // Label6
            // 
            Label6.AutoSize = true;
            Label6.Location = new System.Drawing.Point(19, 8);
            Label6.Name = "Label6";
            Label6.Size = new System.Drawing.Size(91, 13);
            Label6.TabIndex = 1;
            Label6.Text = "Confirm Password";
            // 
            // OK_Button
            // 
            OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None;
            OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK;
            OK_Button.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            OK_Button.Location = new System.Drawing.Point(3, 3);
            OK_Button.Name = "OK_Button";
            OK_Button.Size = new System.Drawing.Size(67, 23);
            OK_Button.TabIndex = 0;
            OK_Button.Text = "OK";
            // 
            // ErrorProvider1
            // 
            ErrorProvider1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink;
            ErrorProvider1.ContainerControl = this;
            // 
            // Panel2
            // 
            Panel2.Controls.Add(TableLayoutPanel1);
            Panel2.Dock = System.Windows.Forms.DockStyle.Bottom;
            Panel2.Location = new System.Drawing.Point(0, 98);
            Panel2.Name = "Panel2";
            Panel2.Size = new System.Drawing.Size(371, 46);
            Panel2.TabIndex = 2;
            // 
            // TableLayoutPanel1
            // 
            TableLayoutPanel1.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            TableLayoutPanel1.ColumnCount = 2;
            TableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0F));
            TableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0F));
            TableLayoutPanel1.Controls.Add(OK_Button, 0, 0);
            TableLayoutPanel1.Controls.Add(Cancel_Button, 1, 0);
            TableLayoutPanel1.Location = new System.Drawing.Point(195, 12);
            TableLayoutPanel1.Name = "TableLayoutPanel1";
            TableLayoutPanel1.RowCount = 1;
            TableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0F));
            TableLayoutPanel1.Size = new System.Drawing.Size(146, 29);
            TableLayoutPanel1.TabIndex = 0;
            // 
            // Cancel_Button
            // 
            Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None;
            Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            Cancel_Button.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            Cancel_Button.Location = new System.Drawing.Point(76, 3);
            Cancel_Button.Name = "Cancel_Button";
            Cancel_Button.Size = new System.Drawing.Size(67, 23);
            Cancel_Button.TabIndex = 1;
            Cancel_Button.Text = "Cancel";
            // 
            // txtPassword
            // 
            txtPassword.Location = new System.Drawing.Point(125, 38);
            txtPassword.MaxLength = 20;
            txtPassword.Name = "txtPassword";
            txtPassword.Size = new System.Drawing.Size(228, 20);
            txtPassword.TabIndex = 0;
            txtPassword.UseSystemPasswordChar = true;
            // 
            // pPassword
            // 
            pPassword.Controls.Add(txtPassword);
            pPassword.Controls.Add(Label5);
            pPassword.Controls.Add(lblCaption);
            pPassword.Dock = System.Windows.Forms.DockStyle.Top;
            pPassword.Location = new System.Drawing.Point(0, 0);
            pPassword.Name = "pPassword";
            pPassword.Size = new System.Drawing.Size(371, 61);
            pPassword.TabIndex = 0;
            // 
            // Label5
            // 
            Label5.AutoSize = true;
            Label5.Location = new System.Drawing.Point(19, 41);
            Label5.Name = "Label5";
            Label5.Size = new System.Drawing.Size(53, 13);
            Label5.TabIndex = 1;
            Label5.Text = "Password";
            // 
            // lblCaption
            // 
            lblCaption.AutoSize = true;
            lblCaption.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, (byte)0);
            lblCaption.Location = new System.Drawing.Point(15, 7);
            lblCaption.MaximumSize = new System.Drawing.Size(350, 40);
            lblCaption.Name = "lblCaption";
            lblCaption.Size = new System.Drawing.Size(95, 13);
            lblCaption.TabIndex = 2;
            lblCaption.Text = "Enter Password";
            // 
            // frmPassword
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(6.0F, 13.0F);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(371, 144);
            Controls.Add(pConfirmPassword);
            Controls.Add(Panel2);
            Controls.Add(pPassword);
            Name = "frmPassword";
            Text = "frmPassword";
            pConfirmPassword.ResumeLayout(false);
            pConfirmPassword.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)ErrorProvider1).EndInit();
            Panel2.ResumeLayout(false);
            TableLayoutPanel1.ResumeLayout(false);
            pPassword.ResumeLayout(false);
            pPassword.PerformLayout();
            ResumeLayout(false);
        }
        internal System.Windows.Forms.Panel pConfirmPassword;
        internal System.Windows.Forms.TextBox txtConfirmPassword;
        internal System.Windows.Forms.Label Label6;
        internal System.Windows.Forms.Button OK_Button;
        internal System.Windows.Forms.ErrorProvider ErrorProvider1;
        internal System.Windows.Forms.Panel Panel2;
        internal System.Windows.Forms.TableLayoutPanel TableLayoutPanel1;
        internal System.Windows.Forms.Button Cancel_Button;
        internal System.Windows.Forms.Panel pPassword;
        internal System.Windows.Forms.TextBox txtPassword;
        internal System.Windows.Forms.Label Label5;
        internal System.Windows.Forms.Label lblCaption;
    }
}
