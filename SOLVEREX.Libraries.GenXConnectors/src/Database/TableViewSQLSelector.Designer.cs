using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
namespace SOLVEREX.Libraries.GenXConnectors.Database
{
	public class TableViewSQLSelector : UserControl
	{
        public delegate void PropertiesChangedEventHandler();
        public event PropertiesChangedEventHandler PropertiesChanged;

		public TableViewSQLSelector()
		{
			InitializeComponent();
		}
        public void BuildTableLists(BaseDatabaseConnector connector)
        {
            try
            {
                cboTablesView.BeginUpdate();
                cboTablesView.Items.Clear();
                cboOwner.BeginUpdate();
                cboOwner.Items.Clear();

                foreach (string oStr in connector.GetOwners())
                {
                    cboOwner.Items.Add(oStr);
                }

                foreach (var oRow in connector.GetTables())
                {
                    cboTablesView.Items.Add(oRow.Item2 ?? "");

                }

                foreach (var or in connector.GetViews())
                {
                    cboTablesView.Items.Add(or.Item2 ?? "");
                }
                if (cboOwner.Items.Count > 0)
                    cboOwner.SelectedIndex = 0;
                cboTablesView.SelectedItem = connector.SelectedObjectName;

                grpDB.Enabled = true;
            }
            catch (Exception )
            {
                grpDB.Enabled = false;
                throw;
            }
            finally 
            {
                cboTablesView.Enabled = optTables.Checked;
                cboOwner.Enabled = optTables.Checked;
                txtSQL.Enabled = optSQL.Checked;
                PropertiesChanged?.Invoke();
                cboTablesView.EndUpdate();
                cboOwner.EndUpdate();
            }
        }

        private void optTables_CheckedChanged(object sender, EventArgs e)
        {
            cboTablesView.Enabled = optTables.Checked;
            cboOwner.Enabled = optTables.Checked;
            txtSQL.Enabled = optSQL.Checked;
            PropertiesChanged?.Invoke();

        }

        private void optSQL_CheckedChanged(object sender, EventArgs e)
        {
            txtSQL.Enabled = optSQL.Checked;
            cboTablesView.Enabled = optTables.Checked;
            cboOwner.Enabled = optTables.Checked;
            PropertiesChanged?.Invoke();
        }

        private void txtSQL_TextChanged(object sender, EventArgs e)
        {
            PropertiesChanged?.Invoke();
        }

        private void cboTablesView_SelectedIndexChanged(object sender, EventArgs e)
        {
            PropertiesChanged?.Invoke();
        }



        public void Clear()
        {
            cboTablesView.Items.Clear();
            grpDB.Enabled = false;
        }


        public bool ConfigurationSuccess()
        {
            if (!this.grpDB.Enabled)
                return false;
            else if (optSQL.Checked)
                return txtSQL.Text != "";
            else if (optTables.Checked)
                return (cboTablesView.SelectedIndex != -1) ;
            else
                return false;
        }

        public void SetUI(BaseDatabaseConnector connector)
        {
            txtSQL.Text = connector.CustomSQL;
            optTables.Checked = (connector.ImportType == BaseDatabaseConnector.ImportTypeEnum.TablesOrViews);
            optSQL.Checked = !optTables.Checked;
        }

        public bool UseTablesOrViews => optTables.Checked;

        public string CustomSQL => this.txtSQL.Text;

        public string SelectedObjectName => this.cboTablesView.SelectedItem == null ? "" : cboTablesView.SelectedItem.ToString();




        #region Windows Form Designer generated code

        internal GroupBox grpDB;
        internal TextBox txtSQL;
        internal ComboBox cboTablesView;
        private RadioButton optTables;
        private RadioButton optSQL;
        internal ComboBox cboOwner;


        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private IContainer components = null;

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources =
                        new System.ComponentModel.ComponentResourceManager(typeof(TableViewSQLSelector));
            this.grpDB = new System.Windows.Forms.GroupBox();
            this.txtSQL = new System.Windows.Forms.TextBox();
            this.cboTablesView = new System.Windows.Forms.ComboBox();
            this.optTables = new System.Windows.Forms.RadioButton();
            this.optSQL = new System.Windows.Forms.RadioButton();
            this.cboOwner = new System.Windows.Forms.ComboBox();
            this.grpDB.SuspendLayout();
            this.SuspendLayout();
            // 
            // grpDB
            // 
            this.grpDB.Controls.Add(this.txtSQL);
            this.grpDB.Controls.Add(this.cboOwner);
            this.grpDB.Controls.Add(this.cboTablesView);
            this.grpDB.Controls.Add(this.optTables);
            this.grpDB.Controls.Add(this.optSQL);
            this.grpDB.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grpDB.Enabled = false;
            this.grpDB.Location = new System.Drawing.Point(0, 0);
            this.grpDB.Name = "grpDB";
            this.grpDB.Size = new System.Drawing.Size(508, 300);
            this.grpDB.TabIndex = 39;
            this.grpDB.TabStop = false;
            this.grpDB.Text = "Database Source";
            // 
            // txtSQL
            // 
            this.txtSQL.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right));
            this.txtSQL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtSQL.Enabled = false;
            this.txtSQL.Location = new System.Drawing.Point(73, 126);
            this.txtSQL.Multiline = true;
            this.txtSQL.Name = "txtSQL";
            this.txtSQL.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtSQL.Size = new System.Drawing.Size(425, 160);
            this.txtSQL.TabIndex = 27;
            this.txtSQL.TextChanged += new System.EventHandler(this.txtSQL_TextChanged);
            // 
            // cboTablesView
            // 
            this.cboTablesView.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right));
            this.cboTablesView.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboTablesView.Enabled = false;
            this.cboTablesView.FormattingEnabled = true;
            this.cboTablesView.Location = new System.Drawing.Point(277, 55);
            this.cboTablesView.Name = "cboTablesView";
            this.cboTablesView.Size = new System.Drawing.Size(214, 21);
            this.cboTablesView.TabIndex = 9;
            this.cboTablesView.SelectedIndexChanged += new System.EventHandler(this.cboTablesView_SelectedIndexChanged);
            // 
            // optTables
            // 
            this.optTables.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.optTables.Font = new System.Drawing.Font("Segoe UI", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.optTables.Image = ((System.Drawing.Image)(resources.GetObject("optTables.Image")));
            this.optTables.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.optTables.Location = new System.Drawing.Point(6, 19);
            this.optTables.Name = "optTables";
            this.optTables.Size = new System.Drawing.Size(405, 38);
            this.optTables.TabIndex = 6;
            this.optTables.Text = "I want to choose my data from Tables and/or Views";
            this.optTables.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.optTables.UseVisualStyleBackColor = true;
            this.optTables.CheckedChanged += new System.EventHandler(this.optTables_CheckedChanged);
            // 
            // optSQL
            // 
            this.optSQL.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.optSQL.Font = new System.Drawing.Font("Segoe UI", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.optSQL.Image = ((System.Drawing.Image)(resources.GetObject("optSQL.Image")));
            this.optSQL.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.optSQL.Location = new System.Drawing.Point(6, 82);
            this.optSQL.Name = "optSQL";
            this.optSQL.Size = new System.Drawing.Size(376, 38);
            this.optSQL.TabIndex = 7;
            this.optSQL.Text = "I want to specify a query to Import my Data.";
            this.optSQL.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.optSQL.UseVisualStyleBackColor = true;
            this.optSQL.CheckedChanged += new System.EventHandler(this.optSQL_CheckedChanged);
            // 
            // cboOwner
            // 
            this.cboOwner.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboOwner.Enabled = false;
            this.cboOwner.FormattingEnabled = true;
            this.cboOwner.Location = new System.Drawing.Point(73, 55);
            this.cboOwner.Name = "cboOwner";
            this.cboOwner.Size = new System.Drawing.Size(198, 21);
            this.cboOwner.TabIndex = 9;
            this.cboOwner.SelectedIndexChanged += new System.EventHandler(this.cboTablesView_SelectedIndexChanged);
            // 
            // TableViewSQLSelector
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.grpDB);
            this.Name = "TableViewSQLSelector";
            this.Size = new System.Drawing.Size(508, 300);
            this.grpDB.ResumeLayout(false);
            this.grpDB.PerformLayout();
            this.ResumeLayout(false);

        }

		#endregion

	}

}
