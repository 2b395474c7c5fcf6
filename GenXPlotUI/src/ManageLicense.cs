/*
 * Builds the license management dialog on a licensing manager held in _licMan, which talks to the
 * licensing server whose URL is shown in txtLicenseServer. When the form is shown, SetLicenceInfo
 * reads the installed license and sets the fields, links and checkboxes to either the licensed or
 * the unlicensed state. The Check, Activate, Deactivate and Reset links ask the server about the
 * serial number in txtSerNo, and each action that changes the license calls SetLicenceInfo again
 * to redraw the form. Activation runs online, or through a response-code dialog when manual
 * licensing is ticked.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.Security.AccessControl;
using System.Security.Principal;

using DevExpress.XtraEditors;

using FungusLic2.Lib;
using FungusLic2.Lib.Models;

using Melvevan.Libraries.VelviTia.UI.Licensing;

namespace GenXPlotUI
{
    public partial class ManageLicense : DevExpress.XtraEditors.XtraForm
    {
        public ManageLicense()
        {
            InitializeComponent();
        }
        /// <summary>
        /// Stays null until the form is shown or the server URL changes, so the link handlers rely
        /// on those having run first.
        /// </summary>
        private LicensingManager _licMan;

        /// <summary>
        /// Copies the edited URL back into the application settings but does not call Save;
        /// settings are only persisted by ManuallyActivateLicense.
        /// </summary>
        private void ManageLicense_FormClosed(object sender, FormClosedEventArgs e)
        {
            GenXPlotUI.Properties.Settings.Default.LicensingURL = txtLicenseServer.Text;
        }


        private void ManageLicense_Shown(object sender, EventArgs e)
        {
            txtLicenseServer.Text = GenXPlotUI.Properties.Settings.Default.LicensingURL;
            // Built with no proxy, even though the chkProxy checkbox exists.
            _licMan = new LicensingManager((ProxyInfo)null);
            SetLicenceInfo();
        }


        /// <summary>
        /// Reads the locally installed license for Program.ProductCode and sets the form to one of
        /// two states: licensed (fields filled, only Deactivate offered) or unlicensed (fields
        /// cleared, serial editable, Activate offered).
        /// </summary>
        private void SetLicenceInfo()
        {
            InstalledLicense lc;
            lc = LicensingManager.GetLicenseInformation(Program.ProductCode);
            if (lc.IsValid)
            {
                // A null DaysToExpiry becomes 0, so a valid license with no day count is reported
                // as expired just like one at 0 or fewer days.
                if ((lc.DaysToExpiry ?? 0) <= 0)
                    MessageBox.Show(lc.StatusMessage, "Expired", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                GenXPlotUI.Properties.Settings.Default.SerialNumber = lc.SerialNumber;
                // Assigning the text can raise txtSerNo_EditValueChanged, which enables all four
                // links; the assignments below run after it, so they decide the final state of
                // Activate and Deactivate.
                txtSerNo.Text = lc.SerialNumber;
                txtLicenseName.Text = lc.FullName;
                txtLicenseCompany.Text = lc.Company;
                txtLicenseExpiry.Text = lc.ExpiryDate.Value.ToLongDateString();
                chkManual.Enabled = false;
                chkProxy.Enabled = false;
                txtSerNo.ReadOnly = true;
                lnkDeactivate.Enabled = true;
                lnkActivate.Enabled = false;
                int? days = lc.DaysToExpiry;
                // A null day count becomes 15 and shows no warning; for example 7 days gives "Only
                // 7 Days remaining !", while 15 or more leaves the label as it was.
                if ((days ?? 15) < 15)
                {
                    lblWarning.Visible = true;
                    lblWarning.Text = string.Format("Only {0} Days remaining !", days);
                }
            }

            else
            {
                // Clearing the serial here also clears the setting that lnkDeactivate_Click later
                // sends to the server.
                GenXPlotUI.Properties.Settings.Default.SerialNumber = "";
                txtSerNo.Text = "";
                txtLicenseName.Text = "";
                txtLicenseCompany.Text = "";
                txtLicenseExpiry.Text = "";
                chkManual.Enabled = true;
                chkProxy.Enabled = true;
                txtSerNo.ReadOnly = false;
                lnkDeactivate.Enabled = false;
                lnkActivate.Enabled = true;
                lblWarning.Visible = false;
            }
        }

        /// <summary>
        /// Returns true only when the response dialog is confirmed and the license data is saved;
        /// sMsg is set only on cancel, so a failed save returns false with sMsg unchanged.
        /// </summary>
        public bool ManuallyActivateLicense(string sSerialNumber, ref string sMsg)
        {
            var bolRet = false;
            // The dialog gets the server URL with "/manualLicensing" appended, plus the serial
            // number, and supplies the product and response codes used in the save.
            using (var f = new frmLicResponseForm(txtLicenseServer.Text + "/manualLicensing", sSerialNumber))
            {
                if (f.ShowDialog() == DialogResult.OK)
                {
                    bolRet = LicensingManager.SaveLicenseData(f.ProductCode, f.ResponseCode, SetEveryoneFullControl);
                    if (bolRet)
                    {
                        GenXPlotUI.Properties.Settings.Default.SerialNumber = txtSerNo.Text;
                        // Persists the serial, together with any other pending setting changes
                        // such as the server URL.
                        GenXPlotUI.Properties.Settings.Default.Save();
                    }
                }
                else
                {
                    sMsg = "The user cancelled the Manual Licesing process.";
                }
            }

            return bolRet;
        }

        /// <summary>
        /// Passed as a callback to SaveLicenseData, which supplies the file name; it adds an allow
        /// rule granting the Everyone account full control of that file and always returns true,
        /// since any failure is thrown rather than returned.
        /// </summary>
        private static bool SetEveryoneFullControl(string sFileName)
        {
            var fi = new FileInfo(sFileName);
            var everyone = new NTAccount("Everyone");
            var fsRights = FileSystemRights.FullControl;
            var fsAccessRule = new FileSystemAccessRule(everyone, fsRights, AccessControlType.Allow);
            var ds = fi.GetAccessControl();
            ds.AddAccessRule(fsAccessRule);
            fi.SetAccessControl(ds);
            return true;
        }

        /// <summary>
        /// Looks up the serial on the server without changing anything, and lists the first license
        /// whose product code matches this program.
        /// </summary>
        private void lnkCheck_Click(object sender, EventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.AppStarting;
                var rtn = _licMan.GetLicenseInfo(txtSerNo.Text);
                if (rtn.Success)
                {
                    // Null product codes become empty strings on both sides, so a null code on the
                    // license matches a null or empty Program.ProductCode.
                    var lic = rtn.Value.FirstOrDefault(l => (l.ProductCode ?? "") == (Program.ProductCode ?? ""));
                    if (lic is object)
                    {
                        var sb = new StringBuilder();
                        sb.AppendLine("The following License was found for this Serial Number");
                        sb.AppendLine();
                        sb.AppendLine("Name : " + lic.FullName);
                        sb.AppendLine("Company : " + lic.Company);
                        sb.AppendLine("Product : " + lic.ProductCode);
                        sb.AppendLine("Options : " + lic.ProductOptions);
                        sb.AppendLine("Expires : " + lic.ExpiryDate);
                        sb.AppendLine("Remaining Activations : " + lic.AvailableCount);
                        MessageBox.Show(sb.ToString(), "License found", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    }
                    else
                        MessageBox.Show(LicensingManager.NoLicenseMessage(txtSerNo.Text), "No License", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                else
                    MessageBox.Show(rtn.Message, "Error Occured", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString(), "Fatal Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Online activation first confirms the serial has a license for this product, then
        /// activates it and stores the returned value locally through SaveLicenseData.
        /// </summary>
        private void lnkActivate_Click(object sender, EventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                if (!string.IsNullOrEmpty(txtSerNo.Text))
                {
                    if (chkManual.Checked)
                    {
                        string sMsg = "";
                        // The message from a cancelled manual activation is not shown; the form
                        // state is simply refreshed.
                        ManuallyActivateLicense(txtSerNo.Text, ref sMsg);
                        SetLicenceInfo();
                    }
                    else
                    {
                        var rtn = _licMan.GetLicenseInfo(txtSerNo.Text);
                        if (rtn.Success)
                        {
                            var lic = rtn.Value.FirstOrDefault(l => (l.ProductCode ?? "") == (Program.ProductCode ?? ""));
                            if (lic is object)
                            {
                                var rtnAct = _licMan.ActivateLicense(txtSerNo.Text, Program.ProductCode);
                                if (rtnAct.Success)
                                {
                                    // The result of the save is not checked, so the success
                                    // message appears as long as the server activation succeeded.
                                    LicensingManager.SaveLicenseData(Program.ProductCode, rtnAct.Value, SetEveryoneFullControl);
                                    GenXPlotUI.Properties.Settings.Default.SerialNumber = lic.SerialNumber;
                                    var sb = new StringBuilder();
                                    sb.AppendLine("This installation of " + Application.ProductName + " is now Licensed.");
                                    sb.AppendLine();
                                    sb.AppendLine("If you wish to reuse this Serial Number on a different machine, be sure to 'Deactivate' it here first.");
                                    MessageBox.Show(sb.ToString(), "Success", MessageBoxButtons.OK, MessageBoxIcon.Information);
                                }
                                else
                                    MessageBox.Show("The following error occurred while Activating :" + Environment.NewLine + Environment.NewLine + rtnAct.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                            }

                            else
                                MessageBox.Show(LicensingManager.NoLicenseMessage(txtSerNo.Text), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                        }
                        else
                            MessageBox.Show(rtn.Message, "Error Occured", MessageBoxButtons.OK, MessageBoxIcon.Error);
                        SetLicenceInfo();
                    }

                    SetLicenceInfo();
                }
                else
                    MessageBox.Show("You must enter a Serial Number to Activate this Product", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            catch (NotImplementedException ex)
            {
                MessageBox.Show("The following error occurred while Activating :" + Environment.NewLine + Environment.NewLine + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Deactivates using the serial stored in settings rather than the text box, then refreshes
        /// the form whatever the outcome.
        /// </summary>
        private void lnkDeactivate_Click(object sender, EventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                var rtn = _licMan.DeactivateLicense(GenXPlotUI.Properties.Settings.Default.SerialNumber, Program.ProductCode);
                if (rtn.Success)
                {
                    // The local license is deleted only after the server confirms deactivation.
                    LicensingManager.DeleteLicense(Program.ProductCode);
                    MessageBox.Show("All paid for features of " + Application.ProductName + " are now disabled.", "Success", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
                else
                {
                    var sb = new StringBuilder();
                    sb.AppendLine("The folowing error occured while Deactivating :");
                    sb.AppendLine();
                    sb.AppendLine(rtn.Message);
                    sb.AppendLine();
                    sb.AppendLine("Would you like to forcefully remove your License from the Product?");
                    // If the server call fails, the user can still remove the local license;
                    // choosing No leaves it in place.
                    switch (MessageBox.Show(sb.ToString(), "Error", MessageBoxButtons.YesNo, MessageBoxIcon.Warning))
                    {
                        case DialogResult.Yes:
                            {
                                LicensingManager.DeleteLicense(Program.ProductCode);
                                break;
                            }
                    }
                }

                SetLicenceInfo();
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Asks the server to reset activations, but only when the serial maps to exactly one
        /// product.
        /// </summary>
        private void lnkReset_Click(object sender, EventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.AppStarting;
                // Uses the lookup's Value without checking Success, so the count below is taken
                // from whatever list the call returns.
                var lstLic = _licMan.GetLicenseInfo(txtSerNo.Text).Value;
                switch (lstLic.Count)
                {
                    case 0:
                        {
                            MessageBox.Show(LicensingManager.NoLicenseMessage(txtSerNo.Text), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                            break;
                        }
                    case 1:
                        {
                            var lic = lstLic.FirstOrDefault();
                            // Resets using the product code from the server's record rather than
                            // Program.ProductCode.
                            var rtn = _licMan.ResetActivations(txtSerNo.Text, lic.ProductCode);
                            if (rtn.Success)
                                MessageBox.Show(rtn.Message, "License found", MessageBoxButtons.OK, MessageBoxIcon.Information);
                            else
                                MessageBox.Show(rtn.Message, "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            break;
                        }
                    default:
                        {
                            MessageBox.Show("Resetting multi product Serial Numbers is not yet available.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                            break;
                        }
                }
            }
            catch (NotImplementedException ex)
            {
                MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// All four links follow a single rule: enabled when the serial box is non-empty and
        /// disabled when it is empty.
        /// </summary>
        private void txtSerNo_EditValueChanged(object sender, EventArgs e)
        {
            lnkCheck.Enabled = !string.IsNullOrEmpty(txtSerNo.Text);
            lnkReset.Enabled = lnkCheck.Enabled;
            lnkDeactivate.Enabled = lnkCheck.Enabled;
            lnkActivate.Enabled = lnkCheck.Enabled;
        }

        /// <summary>
        /// Points the licensing library at the new URL through its static setting and builds a
        /// fresh manager, so every later call uses a manager created after the URL was set.
        /// </summary>
        private void txtLicenseServer_EditValueChanged(object sender, EventArgs e)
        {
            FungusLic2.Lib.Settings.LICENSE_SERVER_URL = txtLicenseServer.Text;
            _licMan = new LicensingManager((ProxyInfo)null);
        }
    }
}
