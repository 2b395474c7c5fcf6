/*
 * Manual licensing: shows the licensing page and the serial number to give it, and takes the
 * product code and response code that the page returns. OK is possible only once both are entered.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace Melvevan.Libraries.VelviTia.UI.Licensing
{
    /// <summary>
    /// The caller reads ProductCode and ResponseCode after ShowDialog returns OK.
    /// </summary>
    public class frmLicResponseForm : Form
    {
        private readonly TextBox txtProductCode = new TextBox { Name = "txtProductCode", Location = new Point(130, 96), Width = 330 };
        private readonly TextBox txtResponseCode = new TextBox { Name = "txtResponseCode", Location = new Point(130, 124), Size = new Size(330, 60), Multiline = true };
        /// <summary>
        /// Starts disabled; the codesChanged handler below enables it.
        /// </summary>
        private readonly Button cmdOK = new Button { Name = "cmdOK", Text = "OK", Location = new Point(304, 196), DialogResult = DialogResult.OK, Enabled = false };

        public frmLicResponseForm(string url, string serialNumber)
        {
            Text = "Manual Licensing";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MinimizeBox = MaximizeBox = ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(472, 232);
            var lnkUrl = new LinkLabel { Name = "lnkUrl", Text = url, Location = new Point(12, 40), Size = new Size(448, 20) };
            // Opening goes through OpenPage, so a failure gives a warning rather than an
            // exception.
            lnkUrl.LinkClicked += (s, e) => OpenPage(url);
            // Trimmed lengths decide this. Codes made only of spaces keep OK disabled, and
            // clearing either box disables it again.
            EventHandler codesChanged = (s, e) => cmdOK.Enabled = ProductCode.Length > 0 && ResponseCode.Length > 0;
            txtProductCode.TextChanged += codesChanged;
            txtResponseCode.TextChanged += codesChanged;
            Controls.AddRange(new Control[]
            {
                new Label { Text = "Open this page, enter the serial number and copy the codes it returns:", Location = new Point(12, 12), Size = new Size(448, 20) },
                lnkUrl,
                new Label { Text = "Serial Number", Location = new Point(12, 70), AutoSize = true },
                new TextBox { Name = "txtSerialNumber", Text = serialNumber, ReadOnly = true, Location = new Point(130, 68), Width = 330 },
                new Label { Text = "Product Code", Location = new Point(12, 98), AutoSize = true }, txtProductCode,
                new Label { Text = "Response Code", Location = new Point(12, 126), AutoSize = true }, txtResponseCode,
                cmdOK,
                new Button { Text = "Cancel", Location = new Point(385, 196), DialogResult = DialogResult.Cancel },
            });
            // Only AcceptButton is set here; the Cancel button closes the dialog through its own
            // DialogResult.
            AcceptButton = cmdOK;
        }

        /// <summary>
        /// Both values are trimmed, so spaces copied around a code from the page are dropped.
        /// </summary>
        public string ProductCode => txtProductCode.Text.Trim();
        public string ResponseCode => txtResponseCode.Text.Trim();

        /// <summary>
        /// Process.Start hands the url to the system. Any exception, such as no handler for the
        /// address, is shown as a warning, and the dialog stays open for manual entry.
        /// </summary>
        private static void OpenPage(string url)
        {
            try { Process.Start(url); }
            catch (Exception ex) { MessageBox.Show(ex.Message, "Cannot open " + url, MessageBoxButtons.OK, MessageBoxIcon.Warning); }
        }
    }
}
