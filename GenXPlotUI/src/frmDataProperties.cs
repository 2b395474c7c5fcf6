/*
 * Edits the data set's own properties: the default connector new data sources start from, the
 * password that locks the set, whether refresh errors are shown, whether linked data is kept in
 * the file, the colour palette, notes, and a request to shrink the file. The caller fills the
 * properties, shows the dialog and reads them back on OK. A read-only set offers nothing to edit.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using SOLVEREX.Libraries.GenXConnectors.UI;
using SOLVEREX.Libraries.GenXToolsCommon.Palettes;
using SOLVEREX.Libraries.PlotAnythingCommon.Security;

namespace GenXPlotUI
{
    /// <summary>
    /// Builds its controls in code, and most public properties read and write those controls
    /// directly, so values set before ShowDialog appear in the fields and values read after OK
    /// reflect the user's edits. The connector properties and the password have no field that shows
    /// them, so they live in private fields. The Change and Password buttons open child dialogs and
    /// copy their results back only on OK. ShrinkOnClose is read-only: the dialog always opens with
    /// the shrink box unchecked unless the user ticks it.
    /// </summary>
    public class frmDataProperties : Form
    {
        /// <summary>
        /// Handed unchanged to frmCreateConnector whenever the Change button is pressed, together
        /// with _allowProfessional.
        /// </summary>
        private readonly Dictionary<string, Type> _connectorTypes;
        private readonly bool _allowProfessional;
        /// <summary>
        /// The serialized string from the connector dialog; held here because no control displays
        /// it.
        /// </summary>
        private string _connectorProperties;
        private string _password;

        internal readonly TextBox txtConnector = new TextBox { Name = "txtConnector", ReadOnly = true, Location = new Point(130, 12), Width = 200 };
        internal readonly Button cmdConnector = new Button { Name = "cmdConnector", Text = "Change...", Location = new Point(336, 11), Width = 80 };
        internal readonly Label lblPassword = new Label { Name = "lblPassword", Location = new Point(130, 44), Width = 200 };
        internal readonly Button cmdPassword = new Button { Name = "cmdPassword", Text = "Password...", Location = new Point(336, 39), Width = 80 };
        internal readonly ComboBox cboPalette = new ComboBox { Name = "cboPalette", DropDownStyle = ComboBoxStyle.DropDownList, Location = new Point(130, 70), Width = 286 };
        internal readonly CheckBox chkDontShowRefreshErrors = new CheckBox { Name = "chkDontShowRefreshErrors", Text = "Don't show errors when Data Sources are reloaded", Location = new Point(12, 100), Width = 404 };
        internal readonly CheckBox chkNoLinkedData = new CheckBox { Name = "chkNoLinkedData", Text = "Don't store data that comes from Data Connectors in the file", Location = new Point(12, 124), Width = 404 };
        internal readonly CheckBox chkShrink = new CheckBox { Name = "chkShrink", Text = "Shrink the Data File now", Location = new Point(12, 148), Width = 404 };
        internal readonly TextBox txtNotes = new TextBox { Name = "txtNotes", Multiline = true, ScrollBars = ScrollBars.Vertical, Location = new Point(12, 194), Size = new Size(404, 90) };
        internal readonly Button cmdOK = new Button { Name = "cmdOK", Text = "&OK", Location = new Point(260, 294), DialogResult = DialogResult.OK };

        public frmDataProperties(Dictionary<string, Type> connectorTypes, bool allowProfessional)
        {
            _connectorTypes = connectorTypes;
            _allowProfessional = allowProfessional;
            Text = "Data Set Properties";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MinimizeBox = MaximizeBox = ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(428, 326);
            cboPalette.Items.AddRange(PaletteManager.GetPalettes());
            var cmdCancel = new Button { Name = "cmdCancel", Text = "&Cancel", Location = new Point(341, 294), DialogResult = DialogResult.Cancel };
            cmdConnector.Click += cmdConnector_Click;
            cmdPassword.Click += cmdPassword_Click;
            Controls.AddRange(new Control[] {
                new Label { Text = "Default Connector", Location = new Point(12, 15), Width = 115 }, txtConnector, cmdConnector,
                new Label { Text = "Password", Location = new Point(12, 44), Width = 115 }, lblPassword, cmdPassword,
                new Label { Text = "Colour Palette", Location = new Point(12, 73), Width = 115 }, cboPalette,
                chkDontShowRefreshErrors, chkNoLinkedData, chkShrink,
                new Label { Text = "Notes", Location = new Point(12, 176), Width = 115 }, txtNotes, cmdOK, cmdCancel });
            AcceptButton = cmdOK;
            CancelButton = cmdCancel;
            // Goes through the setter so the password label reads "No Password" before the caller
            // assigns anything.
            Password = null;
        }

        public string ConnectorType { get => txtConnector.Text; set => txtConnector.Text = value; }
        public string ConnectorProperties { get => _connectorProperties; set => _connectorProperties = value; }
        public bool DontShowRefreshErrors { get => chkDontShowRefreshErrors.Checked; set => chkDontShowRefreshErrors.Checked = value; }
        public bool NoLinkedData { get => chkNoLinkedData.Checked; set => chkNoLinkedData.Checked = value; }
        public string Notes { get => txtNotes.Text; set => txtNotes.Text = value; }
        public bool ShrinkOnClose => chkShrink.Checked;

        public string ColorPalette
        {
            // Falls back to DEFAULT_PALETTE when nothing is selected or the selected item is not a
            // string.
            get => cboPalette.SelectedItem as string ?? PaletteManager.DEFAULT_PALETTE;
            // Null or empty selects the default palette, so an unset palette shows the default
            // rather than a blank box.
            set => cboPalette.SelectedItem = string.IsNullOrEmpty(value) ? PaletteManager.DEFAULT_PALETTE : value;
        }

        /// <summary>The password as the password dialog hands it back (encrypted); null or empty means none.</summary>
        public string Password
        {
            get => _password;
            set
            {
                _password = value;
                lblPassword.Text = string.IsNullOrEmpty(value) ? "No Password" : "Password set";
            }
        }

        public bool IsReadOnly
        {
            // Reads the OK button's state, which the setter changes along with every other
            // control.
            get => !cmdOK.Enabled;
            set
            {
                // Only top-level controls are visited, which covers this form since every control
                // is added straight to Controls; Cancel stays enabled so a read-only dialog can
                // still be closed.
                foreach (Control c in Controls)
                    if (c != CancelButton) c.Enabled = !value;
            }
        }

        private void cmdConnector_Click(object sender, EventArgs e)
        {
            using (var f = new frmCreateConnector(_connectorTypes, _allowProfessional))
            {
                // Seeds the dialog with the current type and properties so it opens on the
                // existing connector.
                f.SetCurrentConnector(ConnectorType, ConnectorProperties);
                // The connector is replaced only on OK with a non-null connector; Cancel or no
                // selection keeps the previous type and properties.
                if (f.ShowDialog(this) == DialogResult.OK && f.Connector != null)
                {
                    ConnectorType = f.Connector.TypeName;
                    // The properties are stored in serialized form, the same form
                    // SetCurrentConnector receives on the next click.
                    ConnectorProperties = f.Connector.Properties.GetSerializedString();
                }
            }
        }

        /// <summary>An empty password in the dialog removes the password.</summary>
        private void cmdPassword_Click(object sender, EventArgs e)
        {
            // With no password yet the dialog opens in Create mode, otherwise in Modify mode; for
            // example, after one password is set, a second click opens Modify.
            using (var f = new frmPassword(string.IsNullOrEmpty(Password) ? frmPassword.ePasswordFormState.Create : frmPassword.ePasswordFormState.Modify))
            {
                // Cancel leaves the stored password and its label as they were.
                if (f.ShowDialog(this) == DialogResult.OK)
                    Password = f.Password;
            }
        }
    }
}
