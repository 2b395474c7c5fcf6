/*
 * Settings panel of the FroniusConnector (015's own, missing from the tree; the connector imports
 * its namespace ExcelDirect.UI). Like 012's SQLiteDBConfig, SyncConnectorToUI copies the stored
 * inverter address, end date, days and import type into the controls and SyncUIToConnector writes
 * them back; every edit raises PropertiesChanged, and the settings are complete once an address is set.
 */
using System;
using System.Drawing;
using System.Threading.Tasks;
using System.Windows.Forms;
using FronuisAPI;
using SOLVEREX.Libraries.GenXConnectors;
using SOLVEREX.Libraries.GenXConnectors.UI;

namespace ExcelDirect.UI
{
    public class ConfigurationUI : BaseConnectorUI
    {
        private TextBox txtAddress;
        private DateTimePicker dtpEndDate;
        private NumericUpDown nudDays;
        private ComboBox cboImportType;

        /// <summary>
        /// Casts the base field on every read, so it throws InvalidCastException if _connector
        /// holds any other connector type.
        /// </summary>
        private FroniusConnector MyConnector { get { return (FroniusConnector)_connector; } }

        public ConfigurationUI()
        {
            InitializeComponent();
        }

        protected override void SyncConnectorToUI()
        {
            txtAddress.Text = MyConnector.InverterAddress;
            dtpEndDate.Value = MyConnector.EndDate;
            // NumericUpDown throws ArgumentOutOfRangeException for values outside 1 to 365, so a
            // stored Days of 0 fails here instead of being clamped like ImportType.
            nudDays.Value = MyConnector.Days;
            // 0 is archive, 1 power flow, anything else inverter readings.
            cboImportType.SelectedIndex = Math.Min(Math.Max(MyConnector.ImportType, 0), 2);
        }

        protected override void SyncUIToConnector()
        {
            MyConnector.InverterAddress = txtAddress.Text.Trim();
            // Date drops the time of day, so a pick at 14:30 is stored as midnight of that day.
            MyConnector.EndDate = dtpEndDate.Value.Date;
            MyConnector.Days = (int)nudDays.Value;
            // With no selection SelectedIndex is -1; that is stored as is and clamped back to 0 by
            // SyncConnectorToUI.
            MyConnector.ImportType = cboImportType.SelectedIndex;
        }

        protected override IDataConnector BuildConnector()
        {
            return new FroniusConnector();
        }

        public override async Task<bool> ConfigurationSuccessAsync()
        {
            // A whitespace-only address counts as unset, matching the Trim applied when the
            // address is stored.
            return await Task.FromResult(!string.IsNullOrWhiteSpace(txtAddress.Text));
        }

        private void Settings_Changed(object sender, EventArgs e)
        {
            RaisePropertiesChanged();
        }

        /// <summary>
        /// Handlers are attached here, so filling the controls in SyncConnectorToUI can raise
        /// PropertiesChanged too.
        /// </summary>
        private void InitializeComponent()
        {
            this.txtAddress = new TextBox();
            this.dtpEndDate = new DateTimePicker();
            this.nudDays = new NumericUpDown();
            this.cboImportType = new ComboBox();
            this.SuspendLayout();
            this.Controls.Add(new Label { Text = "Inverter Address", Location = new Point(3, 8), AutoSize = true });
            this.Controls.Add(new Label { Text = "Import Type", Location = new Point(3, 38), AutoSize = true });
            this.Controls.Add(new Label { Text = "End Date", Location = new Point(3, 68), AutoSize = true });
            this.Controls.Add(new Label { Text = "Days", Location = new Point(3, 98), AutoSize = true });
            this.txtAddress.Name = "txtAddress";
            this.txtAddress.Location = new Point(120, 5);
            this.txtAddress.Size = new Size(250, 22);
            this.txtAddress.TextChanged += Settings_Changed;
            this.cboImportType.Name = "cboImportType";
            this.cboImportType.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cboImportType.Items.AddRange(new object[] { "Archive Data", "Power Flow (Realtime)", "Inverter (Realtime)" });
            this.cboImportType.Location = new Point(120, 35);
            this.cboImportType.Size = new Size(250, 22);
            this.cboImportType.SelectedIndexChanged += Settings_Changed;
            this.dtpEndDate.Name = "dtpEndDate";
            this.dtpEndDate.Format = DateTimePickerFormat.Short;
            this.dtpEndDate.Location = new Point(120, 65);
            this.dtpEndDate.ValueChanged += Settings_Changed;
            this.nudDays.Name = "nudDays";
            this.nudDays.Minimum = 1;
            this.nudDays.Maximum = 365;
            this.nudDays.Location = new Point(120, 95);
            this.nudDays.ValueChanged += Settings_Changed;
            this.Controls.Add(this.txtAddress);
            this.Controls.Add(this.cboImportType);
            this.Controls.Add(this.dtpEndDate);
            this.Controls.Add(this.nudDays);
            this.Name = "ConfigurationUI";
            this.Size = new Size(587, 130);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
