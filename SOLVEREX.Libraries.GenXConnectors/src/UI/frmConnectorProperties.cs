/*
 * Hosts a connector's settings control in a two-tab dialog. Finish is enabled only while that
 * control reports a valid configuration, and the preview grid is filled whenever the Preview tab
 * is shown. CreatePropertiesFormAsync builds the form from a connector and its control. On Load,
 * the control is docked into the configuration tab, its events are wired, and it receives the
 * connector. Finish takes the edited connector back through GetConnector and closes with OK.
 */
using System;
using System.Data;
using System.Threading.Tasks;
using System.Windows.Forms;

namespace SOLVEREX.Libraries.GenXConnectors.UI
{
    public partial class frmConnectorProperties : Form
    {
        /// <summary>
        /// Gates both name sources. While false, neither the proposed name nor the window title
        /// changes.
        /// </summary>
        private bool _allowNameChange;
        /// <summary>
        /// Set during a preview build so a repeated switch to the Preview tab doesn't start an
        /// overlapping build.
        /// </summary>
        private bool _loading = false;
        
        private BaseConnector _connector;
        private string _proposedDataSourceName;
        private readonly BaseConnectorUI _connectorUI;

        public frmConnectorProperties()
        {
            InitializeComponent();
        }

        public frmConnectorProperties(string dataSourceName, BaseConnector connector, BaseConnectorUI connectorUI)
        {
            InitializeComponent();
            this._connector = connector;
            this._connectorUI = connectorUI;
            DataSourceNameChanged(dataSourceName);
        }

        public static async Task<frmConnectorProperties> CreatePropertiesFormAsync(BaseConnector connector, string dataSourceName = "", 
            bool bAllowNameChange = true, bool bShowNameControls = true )
        {
            // The connector's control is awaited before construction. Name options and the
            // Connector subscription are applied afterwards.
            var oFrm = new frmConnectorProperties(dataSourceName, connector, await connector.GetPropertiesControlAsync()); 
            oFrm.ShowNameControls = bShowNameControls;
            oFrm.AllowNameChange = bAllowNameChange;
            oFrm.DataSourceNameChanged(dataSourceName);
            oFrm.Connector = connector;
            return oFrm;
        }



        public BaseConnector Connector
        {
            get => _connector;
            // The handler is detached from the previous connector before attaching to the new one.
            // Otherwise an old connector would keep overwriting this form's proposed name.
            set
            {
                if (_connector != null)
                    _connector.SuspectedDisplayNameChanged -= ProposedDisplayNameChanged;
                _connector = value;
                _connector.SuspectedDisplayNameChanged += ProposedDisplayNameChanged;
            }
        }

        private void frmConnectorPropertiesBase_Load(object sender, EventArgs e)
        {
            // Handlers are wired before SetConnector, so events raised while the control loads the
            // connector already update Finish and the title.
            _connectorUI.PropertiesChanged += async () => await PropertiesChangedAsync();
            _connectorUI.DataSourceNameChanged += DataSourceNameChanged;
            tpConfig.Controls.Add(_connectorUI);
            _connectorUI.Dock = DockStyle.Top;
            _connectorUI.SetConnector(_connector);
        }


        private void DataSourceNameChanged(string name)
        {
            if (_allowNameChange)
            {
                // For example, a null or empty name gives the title "iVAC Data Connector
                // Configuration [New Data Source]".
                _proposedDataSourceName = string.IsNullOrEmpty(name) ? "New Data Source" : name;
                this.Text = "iVAC Data Connector Configuration [" + _proposedDataSourceName + "]";
            }
        }

        public bool ShowNameControls
        {
            get => pnlName.Visible;
            set => pnlName.Visible = value;
        }

        public bool AllowNameChange
        {
            get => _allowNameChange;
            set => _allowNameChange = value;
        }
        public string ProposedDataSourceName => this._proposedDataSourceName;

        /// <summary>
        /// Unlike DataSourceNameChanged, this only records the name and leaves the window title as
        /// it is.
        /// </summary>
        private void ProposedDisplayNameChanged(string sNewName)
        {
            if ((_connector != null) && _allowNameChange)
            {
                _proposedDataSourceName = sNewName;
            }
        }

        protected async Task PropertiesChangedAsync()
        {
            cmdBaseFinish.Enabled = await _connectorUI.ConfigurationSuccessAsync();
        }

        /// <summary>
        /// An invalid configuration leaves the dialog open without a message. The cast requires the
        /// control's connector to be a BaseConnector.
        /// </summary>
        private async void cmdBaseFinish_Click(object sender, EventArgs e)
        {
            if (await _connectorUI.ConfigurationSuccessAsync())
            {
                _connector = (BaseConnector)_connectorUI.GetConnector();
                this.DialogResult = DialogResult.OK;
            }
        }

        private async void pg_PropertyValueChanged(object s, PropertyValueChangedEventArgs e)
        {
            await PropertiesChangedAsync();
        }

        private async Task GeneratePreviewGridAsync()
        {
            if (_loading)
                return;
            try
            {
                Cursor.Current = Cursors.WaitCursor;

                if (!_loading)
                {
                    _loading = true;
                    // A preview is built only for a valid configuration. Otherwise the grid keeps
                    // whatever it showed before.
                    if (await _connectorUI.ConfigurationSuccessAsync())
                    {
                        _loading = true;
                        // At most 500 rows are requested, which keeps the preview quick on large
                        // sources.
                        DataTable dt = await _connectorUI.GeneratePreviewAsync(500);
                        dvPreview.DataSource = dt;
                        dvPreview.AutoResizeColumns();
                    }
                }
            }
            catch (Exception e)
            {
                MessageBox.Show("An error occured while building a Preview" + Environment.NewLine + Environment.NewLine +
                                  e.ToString(), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }

            finally
            {
                // Cleared on every path, so a failed or skipped build never blocks later previews.
                _loading = false;
                Cursor.Current = Cursors.Default;
            }
        }

        private void btnPreview_Click(object sender, EventArgs e)
        {
            // The button only switches tabs. The tab change handler below is what builds the
            // preview.
            tbsMain.SelectedTab = tpPreview;
        }

        private async void tbsMain_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (tbsMain.SelectedTab == tpPreview)
            {
                await GeneratePreviewGridAsync();
            }
        }
    }
}
