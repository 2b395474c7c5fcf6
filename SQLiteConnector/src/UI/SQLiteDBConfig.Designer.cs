namespace SQLServerConnector.UI
{
    partial class SQLiteDBConfig
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;


        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            txtFileName = new System.Windows.Forms.TextBox();
            Label2 = new System.Windows.Forms.Label();
            cmdBrowse = new System.Windows.Forms.Button();
            label4 = new System.Windows.Forms.Label();
            chkPre33 = new System.Windows.Forms.CheckBox();
            Label7 = new System.Windows.Forms.Label();
            txtPassword = new System.Windows.Forms.TextBox();
            btnRefresh = new System.Windows.Forms.Button();
            tableViewSQLSelector = new SOLVEREX.Libraries.GenXConnectors.Database.TableViewSQLSelector();
            SuspendLayout();
            // 
            // txtFileName
            // 
            txtFileName.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            txtFileName.BackColor = System.Drawing.Color.White;
            txtFileName.Location = new System.Drawing.Point(23, 21);
            txtFileName.Name = "txtFileName";
            txtFileName.ReadOnly = true;
            txtFileName.Size = new System.Drawing.Size(523, 22);
            txtFileName.TabIndex = 2;
            txtFileName.TextChanged += txtFileName_TextChanged;
            // 
            // Label2
            // 
            Label2.AutoSize = true;
            Label2.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            Label2.Location = new System.Drawing.Point(3, 4);
            Label2.Name = "Label2";
            Label2.Size = new System.Drawing.Size(167, 13);
            Label2.TabIndex = 25;
            Label2.Text = "Select SQLite Database File";
            Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // cmdBrowse
            // 
            cmdBrowse.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            cmdBrowse.Location = new System.Drawing.Point(551, 21);
            cmdBrowse.Name = "cmdBrowse";
            cmdBrowse.Size = new System.Drawing.Size(29, 22);
            cmdBrowse.TabIndex = 0;
            cmdBrowse.Text = "...";
            cmdBrowse.UseVisualStyleBackColor = true;
            cmdBrowse.Click += cmdBrowse_Click;
            // 
            // label4
            // 
            label4.AutoSize = true;
            label4.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            label4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            label4.Location = new System.Drawing.Point(3, 56);
            label4.Name = "label4";
            label4.Size = new System.Drawing.Size(50, 13);
            label4.TabIndex = 34;
            label4.Text = "Options";
            label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // chkPre33
            // 
            chkPre33.AutoSize = true;
            chkPre33.Checked = true;
            chkPre33.CheckState = System.Windows.Forms.CheckState.Checked;
            chkPre33.Location = new System.Drawing.Point(23, 122);
            chkPre33.Name = "chkPre33";
            chkPre33.Size = new System.Drawing.Size(158, 17);
            chkPre33.TabIndex = 35;
            chkPre33.Text = "Use Pre 3.3 Legacy Format";
            chkPre33.UseVisualStyleBackColor = true;
            chkPre33.CheckedChanged += chkPre33_CheckedChanged;
            // 
            // Label7
            // 
            Label7.AutoSize = true;
            Label7.BackColor = System.Drawing.Color.Transparent;
            Label7.Location = new System.Drawing.Point(20, 89);
            Label7.Name = "Label7";
            Label7.Size = new System.Drawing.Size(56, 13);
            Label7.TabIndex = 44;
            Label7.Text = "Password";
            // 
            // txtPassword
            // 
            txtPassword.Font = new System.Drawing.Font("Verdana", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            txtPassword.Location = new System.Drawing.Point(89, 86);
            txtPassword.Name = "txtPassword";
            txtPassword.PasswordChar = '*';
            txtPassword.Size = new System.Drawing.Size(226, 21);
            txtPassword.TabIndex = 45;
            txtPassword.TextChanged += txtPassword_TextChanged;
            // 
            // btnRefresh
            // 
            btnRefresh.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            btnRefresh.Location = new System.Drawing.Point(493, 133);
            btnRefresh.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            btnRefresh.Name = "btnRefresh";
            btnRefresh.Size = new System.Drawing.Size(87, 26);
            btnRefresh.TabIndex = 46;
            btnRefresh.Text = "&Refresh";
            btnRefresh.UseVisualStyleBackColor = false;
            btnRefresh.Click += btnRefresh_Click;
            // 
            // tableViewSQLSelector
            // 
            tableViewSQLSelector.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            tableViewSQLSelector.Location = new System.Drawing.Point(6, 166);
            tableViewSQLSelector.Name = "tableViewSQLSelector";
            tableViewSQLSelector.Size = new System.Drawing.Size(574, 271);
            tableViewSQLSelector.TabIndex = 47;
            tableViewSQLSelector.PropertiesChanged += tableViewSQLSelector_PropertiesChanged;
            // 
            // SQLiteDBConfig
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            Controls.Add(tableViewSQLSelector);
            Controls.Add(btnRefresh);
            Controls.Add(Label7);
            Controls.Add(txtPassword);
            Controls.Add(chkPre33);
            Controls.Add(Label2);
            Controls.Add(txtFileName);
            Controls.Add(label4);
            Controls.Add(cmdBrowse);
            Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            Name = "SQLiteDBConfig";
            Size = new System.Drawing.Size(587, 440);
            ResumeLayout(false);
            PerformLayout();
        }

        #endregion

        internal System.Windows.Forms.TextBox txtFileName;
        internal System.Windows.Forms.Label Label2;
        internal System.Windows.Forms.Button cmdBrowse;
        internal System.Windows.Forms.Label label4;
        private System.Windows.Forms.CheckBox chkPre33;
        private System.Windows.Forms.Label Label7;
        private System.Windows.Forms.TextBox txtPassword;
        private System.Windows.Forms.Button btnRefresh;
        private SOLVEREX.Libraries.GenXConnectors.Database.TableViewSQLSelector tableViewSQLSelector;
    }
}
