/*
 * Edits a SQL Server connector: a text box for the connection string and a shared selector for a
 * table, view or custom query. SyncConnectorToUI fills the controls from the bound connector and,
 * if a connection string is set, lists the database objects. SyncUIToConnector writes them back.
 * OpenDatabase sends a temporary connector, built from the current inputs, to the selector, which
 * lists the objects. Editing the string clears the lists, the refresh button reloads them, and
 * every change is reported through RaisePropertiesChanged.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using SOLVEREX.Libraries.GenXConnectors;
using SOLVEREX.Libraries.GenXConnectors.Database;
using SOLVEREX.Libraries.GenXConnectors.UI;
using System.Threading.Tasks;

namespace SQLServerConnector.UI
{
	public class SQLServerDBConfig : BaseConnectorUI
	{
		#region UI Objects

		internal TextBox txtConString;
		internal Label Label2;
		internal Button cmdRefresh;
		private SOLVEREX.Libraries.GenXConnectors.Database.TableViewSQLSelector tableViewSQLSelector;
		private IContainer components = null;

    #endregion

		#region Constructor/Destructor

		public SQLServerDBConfig()
		{
			InitializeComponent();
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
				components.Dispose();
			base.Dispose(disposing);
		}
		#endregion

		#region Properties
		private SQLServerConnector MyConnector
		{
			// The cast throws if a connector of another type is bound.
			get { return (SQLServerConnector)_connector; }
		}
		#endregion

		#region Methods


		protected override void SyncConnectorToUI()
		{
			// Setting the text fires TextChanged, which clears the selector. The text is therefore
			// set before SetUI, so the clear does not wipe what SetUI loads.
			txtConString.Text = MyConnector.ConnectionString;
			tableViewSQLSelector.SetUI(MyConnector);

			//attempt to get a list of the tables
			if (!string.IsNullOrEmpty(txtConString.Text))
				OpenDatabase();
		}

		protected override void SyncUIToConnector()
		{
			//This gets called when we want to commit the data that's in the form and
			//store it in the object...a pretty thankless job since there are no
			//validation occuring.
			MyConnector.ConnectionString = txtConString.Text;
			MyConnector.SelectedObjectName = tableViewSQLSelector.SelectedObjectName;
			MyConnector.CustomSQL = tableViewSQLSelector.CustomSQL;
			// The selector's table-or-view mode maps to Table import, and any other mode maps to
			// SQL.
			MyConnector.ImportType = tableViewSQLSelector.UseTablesOrViews ? BaseDatabaseConnector.ImportTypeEnum.TablesOrViews : BaseDatabaseConnector.ImportTypeEnum.SQL;
		}

		protected override IDataConnector BuildConnector()
		{
			return new SQLServerConnector();
		}

    public override async Task<bool> ConfigurationSuccessAsync()
    {
      // The check is synchronous and is only wrapped in a completed task.
      return await Task.FromResult(tableViewSQLSelector.ConfigurationSuccess());
    }
    #endregion


    #region Events

		private void cmdBrowse_Click(object sender, EventArgs e)
    {
			// An empty string skips loading, but the change is still reported.
			if (!string.IsNullOrEmpty(txtConString.Text))
				OpenDatabase();
			RaisePropertiesChanged();
		}

		private void txtFileName_TextChanged(object sender, EventArgs e)
		{
			// The listed objects belong to the previous connection string, so they are dropped on
			// any edit.
			tableViewSQLSelector.Clear();
			RaisePropertiesChanged();
		}
		#endregion
		private void OpenDatabase()
		{

			Cursor.Current = Cursors.WaitCursor;
			try
			{
				// A separate connector is used so the bound one changes only in SyncUIToConnector.
				var selectedConnector = new SQLServerConnector
				{
					ConnectionString = txtConString.Text,
					ImportType = tableViewSQLSelector.UseTablesOrViews ? BaseDatabaseConnector.ImportTypeEnum.TablesOrViews : BaseDatabaseConnector.ImportTypeEnum.SQL,
					SelectedObjectName = tableViewSQLSelector.SelectedObjectName,
				};

				// On first load the selector has no selection yet, so the saved name is used to
				// keep it.
				if (string.IsNullOrEmpty(selectedConnector.SelectedObjectName))
					selectedConnector.SelectedObjectName = MyConnector?.SelectedObjectName;

				selectedConnector.CustomSQL = tableViewSQLSelector.CustomSQL;

				tableViewSQLSelector.BuildTableLists(selectedConnector);
			}
			catch (Exception ex)
			{
				// Any failure, such as a bad string or an unreachable server, is shown to the
				// user. The finally block then restores the cursor.
				MessageBox.Show("An error occured while fetching the data from the Server. Details follow\n\n" + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
			finally
			{
				Cursor.Current = Cursors.Default;
			}
		}

		private void tableViewSQLSelector_PropertiesChanged()
		{
			RaisePropertiesChanged();
		}

		#region Designer
		/// <summary>
		/// Wires the text box to clear the lists and the refresh button to reload them. It also
		/// forwards the selector's changes.
		/// </summary>
		private void InitializeComponent()
		{
			ComponentResourceManager resources = new ComponentResourceManager(typeof(SQLServerDBConfig));
			this.txtConString = new TextBox();
			this.Label2 = new Label();
			this.cmdRefresh = new Button();
			this.tableViewSQLSelector = new SOLVEREX.Libraries.GenXConnectors.Database.TableViewSQLSelector();
			this.SuspendLayout();
			// 
			// txtConString
			// 
			this.txtConString.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
			this.txtConString.BackColor = Color.White;
			this.txtConString.Location = new Point(23, 21);
			this.txtConString.Name = "txtConString";
			this.txtConString.Size = new Size(523, 22);
			this.txtConString.TabIndex = 2;
			this.txtConString.TextChanged += new EventHandler(this.txtFileName_TextChanged);
			// 
			// Label2
			// 
			this.Label2.AutoSize = true;
			this.Label2.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
			this.Label2.ImageAlign = ContentAlignment.MiddleLeft;
			this.Label2.Location = new Point(3, 4);
			this.Label2.Name = "Label2";
			this.Label2.Size = new Size(177, 13);
			this.Label2.TabIndex = 25;
			this.Label2.Text = "SQL Server Connection String";
			this.Label2.TextAlign = ContentAlignment.MiddleLeft;
			// 
			// cmdRefresh
			// 
			this.cmdRefresh.Anchor = AnchorStyles.Top | AnchorStyles.Right;
			this.cmdRefresh.Image = ((Image)(resources.GetObject("cmdRefresh.Image")));
			this.cmdRefresh.Location = new Point(551, 21);
			this.cmdRefresh.Name = "cmdRefresh";
			this.cmdRefresh.Size = new Size(29, 22);
			this.cmdRefresh.TabIndex = 0;
			this.cmdRefresh.UseVisualStyleBackColor = true;
			this.cmdRefresh.Click += new EventHandler(this.cmdBrowse_Click);
			// 
			// tableViewSQLSelector
			// 
			this.tableViewSQLSelector.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
			this.tableViewSQLSelector.Location = new Point(6, 49);
			this.tableViewSQLSelector.Name = "tableViewSQLSelector";
			this.tableViewSQLSelector.Size = new Size(574, 292);
			this.tableViewSQLSelector.TabIndex = 26;
			this.tableViewSQLSelector.PropertiesChanged += new SOLVEREX.Libraries.GenXConnectors.Database.TableViewSQLSelector.PropertiesChangedEventHandler(this.tableViewSQLSelector_PropertiesChanged);
			// 
			// SQLServerDBConfig
			// 
			this.AutoScaleDimensions = new SizeF(6F, 13F);
			this.AutoScaleMode = AutoScaleMode.Font;
			this.Controls.Add(this.tableViewSQLSelector);
			this.Controls.Add(this.Label2);
			this.Controls.Add(this.txtConString);
			this.Controls.Add(this.cmdRefresh);
			this.Font = new Font("Segoe UI", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
			this.Margin = new Padding(3, 4, 3, 4);
			this.Name = "SQLServerDBConfig";
			this.Size = new Size(587, 344);
			this.ResumeLayout(false);
			this.PerformLayout();
		}
		#endregion
	}
}
