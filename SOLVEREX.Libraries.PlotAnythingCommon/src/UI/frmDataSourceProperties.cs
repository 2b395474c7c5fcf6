/*
 * Edits a data source's settings through public properties that the caller sets before showing the
 * dialog and reads back after OK. On Load, the stored connector type name and serialized
 * properties are rebuilt into a connector object shown in the property grid. The two connector
 * buttons either reconfigure that object in place or replace it, and both tick the
 * refresh-after-closing box. Clicking OK copies the name, the refresh choice and the connector's
 * type and serialized properties back into the fields, while the interval and validity period are
 * always read live from the spin boxes.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using DevExpress.XtraEditors;

using SOLVEREX.Controls.DevExpressExtensions.PropertyGrid;
using SOLVEREX.Libraries.GenXConnectors;
using SOLVEREX.Libraries.GenXConnectors.UI;

namespace SOLVEREX.Libraries.PlotAnythingCommon.UI;

public partial class frmDataSourceProperties : XtraForm
{

    private bool _autoRefresh;
    private string _dataSourceName;
    private string _typeName;
    private string _properties;
    private BaseConnector _connector;
    private bool _autoReloadEnabled;
    private bool _keepDataOnAutoReload;
    private readonly bool _allowProfessional;
    private readonly Dictionary<string, Type> _connectorTypes;

    /// <summary>
    /// Both arguments are kept only to be handed to the create-connector dialog.
    /// </summary>
    public frmDataSourceProperties(Dictionary<string, Type> connectorTypes, bool allowProfessional)
    {
        _allowProfessional = allowProfessional;
        _connectorTypes = connectorTypes;
        InitializeComponent();
    }

    /// <summary>
    /// Set this and DataSourceConnectorProperties before the form loads, since Load reads them to
    /// rebuild the connector; OK overwrites both.
    /// </summary>
    public string DataSourceConnectorType
    {
        get => _typeName;
        set => _typeName = value;
    }

    public string DataSourceConnectorProperties
    {
        get => _properties;
        set => _properties = value;
    }

    public string DataSourceName
    {
        get => _dataSourceName;
        set
        {
            _dataSourceName = value;
            txtDataSourceName.Text = _dataSourceName;
        }
    }

    public bool AutoReloadEnabled
    {
        get => _autoReloadEnabled;
        set
        {
            _autoReloadEnabled = value;
            chkAutoReloadEnabled.Checked = _autoReloadEnabled;
        }
    }

    public TimeSpan AutoReloadInterval
    {
        // Each spin box is rounded to an int, so 1 hour, 5 minutes and 5 seconds give 01:05:05.
        get => new((int)Math.Round(nudHours.Value), (int)Math.Round(nudMinutes.Value),
            (int)Math.Round(nudSeconds.Value));
        set
        {
            // Hours use total hours clamped to the spin box maximum, so 1 day 1:30 shows as 25
            // hours and 30 minutes.
            nudHours.Value = Math.Min((int)value.TotalHours, (int)nudHours.Maximum);
            nudMinutes.Value = value.Minutes;
            nudSeconds.Value = value.Seconds;
        }
    }

    public TimeSpan DataValidityPeriod
    {
        get => new((int)Math.Round(nudServerDays.Value), (int)Math.Round(nudServerHours.Value),
            (int)Math.Round(nudServerMinues.Value), 0);
        set
        {
            // Days must fit the spin box range, or the Value setter throws.
            nudServerDays.Value = value.Days;
            nudServerHours.Value = value.Hours;
            nudServerMinues.Value = value.Minutes;
        }
    }


    private void cmdOk_Click(object sender, EventArgs e)
    {
        _dataSourceName = txtDataSourceName.Text;
        _autoRefresh = chkAutoRefresh.Checked;

        // With no connector, type and properties become empty, so the next Load skips rebuilding.
        if (_connector is not null)
        {
            _typeName = _connector.TypeName;
            _properties = _connector.Properties.GetSerializedString();
        }
        else
        {
            _typeName = "";
            _properties = "";
        }
    }

    private void txtDataSourceName_TextChanged(object sender, EventArgs e)
    {
        // OK stays disabled while the name is empty.
        cmdOk.Enabled = !string.IsNullOrEmpty(txtDataSourceName.Text);
    }

    private void frmDataSourceProperties_Load(object sender, EventArgs e)
    {
        // An empty type name means no connector, so the grid and properties button stay disabled.
        if (!string.IsNullOrEmpty(_typeName))
        {
            _connector = BaseConnector.CreateConnector(_typeName, _properties);
            // A null result leaves the grid disabled, and the user can still choose a new
            // connector.
            if (_connector is null)
            {
                MessageBox.Show("The Connector or Properties of this Connector could not be reloaded. This is most likley caused" + Environment.NewLine + "by using a file from an older, incompatible version of this product. " + Environment.NewLine + Environment.NewLine + "Reconfiguring the properties will fix this error", "Cannot Reload Properties", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        pg.ApplyDefaultOptions();
        pg.SelectedObject = _connector;
        pg.Enabled = _connector is not null;
        btnNewConnector.Enabled = true;
        btnConnectorProps.Enabled = pg.Enabled;
    }

    /// <summary>
    /// The properties dialog edits _connector in place, so reassigning the grid afterwards shows
    /// the changed values.
    /// </summary>
    private async void btnChangeProps_Click(object sender, EventArgs e)
    {
        if (_connector is not null)
        {
            using var frm = await frmConnectorProperties.CreatePropertiesFormAsync(_connector, txtDataSourceName.Text, false, true);
            frm.ShowDialog();
            pg.SelectedObject = _connector;
            pg.Enabled = _connector is not null;
            chkAutoRefresh.Checked = true;
        }
    }

    private void btnNewConnector_Click(object sender, EventArgs e)
    {
        using var frm = new frmCreateConnector(_connectorTypes, _allowProfessional);
        // Cancel or a null connector keeps the current connector unchanged.
        if (frm.ShowDialog() == DialogResult.OK)
        {
            if (frm.Connector is not null)
            {
                _connector = frm.Connector;
                pg.SelectedObject = _connector;
                pg.Enabled = _connector is not null;
                btnConnectorProps.Enabled = _connector is not null;
                btnNewConnector.Enabled = true;
                chkAutoRefresh.Checked = true;
            }
        }
    }

    public string LastUpdated
    {
        set
        {
            lblLastUpdated.Text = value;
        }
    }

    public bool AutoRefresh => _autoRefresh;

    private void chkAutoReloadEnabled_CheckedChanged(object sender, EventArgs e)
    {
        // Setting AutoReloadEnabled from code reaches this handler when the value changes, keeping
        // the interval group's enabled state in step.
        _autoReloadEnabled = chkAutoReloadEnabled.Checked;
        grpInterval.Enabled = chkAutoReloadEnabled.Checked;
    }
}
