/*
 * Settings panel that edits a SQLiteConnector. SyncConnectorToUI copies the connector's stored
 * values into the controls, and SyncUIToConnector writes them back. The chosen FileSource is kept
 * in a field, and the read-only text box only shows its path. Any change to the file, password or
 * legacy flag clears the table/view selector and raises PropertiesChanged, because the old list
 * may no longer match. OpenDatabase refills the selector from a fresh connector built from the
 * current control values.
 */
using System;
using System.Threading.Tasks;
using System.Windows.Forms;
using SOLVEREX.Libraries.GenXConnectors;
using SOLVEREX.Libraries.GenXConnectors.Database;
using SOLVEREX.Libraries.GenXConnectors.UI;

namespace SQLServerConnector.UI
{
    public partial class SQLiteDBConfig : BaseConnectorUI
    {
        /// <summary>
        /// Holds the picked source until SyncUIToConnector copies it to the connector.
        /// </summary>
        private FileSource _fileSource = null;

        private SQLiteConnector MyConnector { get { return (SQLiteConnector)_connector; } }

        public SQLiteDBConfig()
        {
            InitializeComponent();
        }

        /// <summary>
        /// SetUI runs after the text and checkbox assignments. Their change handlers clear the
        /// selector, so those clears happen before the selector is loaded, and the database is then
        /// opened to list its objects.
        /// </summary>
        protected override void SyncConnectorToUI()
        {
            _fileSource = MyConnector.FileOrURL;
            txtFileName.Text = _fileSource?.Path;
            chkPre33.Checked = MyConnector.LegacyPre33;
            txtPassword.Text = MyConnector.Password;
            tableViewSQLSelector.SetUI(MyConnector);
            //If the text is not empty, open the database to show the list of tables
            if (_fileSource != null) OpenDatabase(_fileSource);
        }

        protected override void SyncUIToConnector()
        {
            MyConnector.FileOrURL = _fileSource;
            MyConnector.SelectedObjectName = tableViewSQLSelector.SelectedObjectName;
            MyConnector.CustomSQL = tableViewSQLSelector.CustomSQL;
            MyConnector.ImportType = tableViewSQLSelector.UseTablesOrViews ? BaseDatabaseConnector.ImportTypeEnum.TablesOrViews : BaseDatabaseConnector.ImportTypeEnum.SQL;
            MyConnector.LegacyPre33 = chkPre33.Checked;
            MyConnector.Password = txtPassword.Text;
        }

        protected override IDataConnector BuildConnector()
        {
            return new SQLiteConnector(); //No creds needed for anything.
        }

        /// <summary>
        /// Wraps the selector's synchronous check in an already completed task.
        /// </summary>
        public async override Task<bool> ConfigurationSuccessAsync()
        {
            return await Task.FromResult(tableViewSQLSelector.ConfigurationSuccess());
        }

        private void cmdBrowse_Click(object sender, EventArgs e)
        {
            // The dialog starts from the current source, and only OK replaces it. Setting
            // txtFileName.Text fires txtFileName_TextChanged, which clears the selector. This
            // handler does not reopen the database.
            using (FileSourceEditor fsEditor = new FileSourceEditor(_fileSource, "SQLite 3+ Files", "db*"))
            {
                if (fsEditor.ShowDialog(this) == DialogResult.OK)
                {
                    _fileSource = fsEditor.FileSource;
                    txtFileName.Text = _fileSource?.Path;
                    RaisePropertiesChanged();
                }
            }
        }

        private void txtFileName_TextChanged(object sender, EventArgs e)
        {
            tableViewSQLSelector.Clear();
            RaisePropertiesChanged();
        }

        private void txtPassword_TextChanged(object sender, EventArgs e)
        {
            tableViewSQLSelector.Clear();
            RaisePropertiesChanged();
        }

        private void chkPre33_CheckedChanged(object sender, EventArgs e)
        {
            tableViewSQLSelector.Clear();
            RaisePropertiesChanged();
        }

        private void btnRefresh_Click(object sender, EventArgs e)
        {
            //If the text is not empty, open the database to show the list of tables
            if (_fileSource != null) OpenDatabase(_fileSource);
        }

        /// <summary>
        /// Builds a separate connector from the current control values instead of changing
        /// MyConnector, so listing objects leaves the saved settings untouched until
        /// SyncUIToConnector runs. Any failure while listing is shown in a message box, and the
        /// outer finally restores the cursor on every path.
        /// </summary>
        private void OpenDatabase(FileSource fileSource)
        {
            Cursor.Current = Cursors.WaitCursor;

            try
            {
                try
                {
                    SQLiteConnector newConnector = new SQLiteConnector();
                    newConnector.FileOrURL = _fileSource;
                    newConnector.ImportType = tableViewSQLSelector.UseTablesOrViews ? BaseDatabaseConnector.ImportTypeEnum.TablesOrViews : BaseDatabaseConnector.ImportTypeEnum.SQL;
                    newConnector.SelectedObjectName = tableViewSQLSelector.SelectedObjectName;
                    //If the object name is empty, we need to get it from the connector (not the UI. That's been refreshed already
                    if (string.IsNullOrEmpty(newConnector.SelectedObjectName))
                        newConnector.SelectedObjectName = MyConnector?.SelectedObjectName;
                    newConnector.CustomSQL = tableViewSQLSelector.CustomSQL;
                    newConnector.LegacyPre33 = chkPre33.Checked;
                    newConnector.Password = txtPassword.Text;
                    // The lists are built from the temporary connector, so they reflect the
                    // password and legacy flag as currently entered.
                    tableViewSQLSelector.BuildTableLists(newConnector);
                }
                catch (Exception ex)
                {
                    MessageBox.Show("An error occured while fetching the data from [" + fileSource.Path + "]. Details follow\n\n" + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }


        /// <summary>
        /// Forwards selector edits so the host sees changes to the chosen object or custom query.
        /// </summary>
        private void tableViewSQLSelector_PropertiesChanged()
        {
            RaisePropertiesChanged();
        }
    }
}
