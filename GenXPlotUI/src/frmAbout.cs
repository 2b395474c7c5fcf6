/*
 * Shows what the given assembly says about itself (product, version, company, copyright,
 * description) and the licence the program runs under.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;

namespace GenXPlotUI
{
    /// <summary>
    /// Builds a fixed-size About dialog at construction time by reading the version resource of the
    /// given assembly's file and joining its fields, plus the licence text from Globals, into one
    /// label.
    /// </summary>
    public class frmAbout : Form
    {
        internal readonly Label lblInfo = new Label { Name = "lblInfo", Location = new Point(12, 12), Size = new Size(356, 130) };

        public frmAbout(Assembly assembly)
        {
            // Reads the version resource from the assembly's file on disk, so the assembly must
            // have a file location.
            var info = FileVersionInfo.GetVersionInfo(assembly.Location);
            Text = "About " + info.ProductName;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MinimizeBox = MaximizeBox = ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(380, 180);
            lblInfo.Text = info.ProductName + Environment.NewLine
                + "Version " + info.ProductVersion + Environment.NewLine
                + info.CompanyName + Environment.NewLine
                + info.LegalCopyright + Environment.NewLine + Environment.NewLine
                + info.Comments + Environment.NewLine
                + Globals.GetLicenseInfo();
            var cmdOK = new Button { Name = "cmdOK", Text = "&OK", Location = new Point(293, 148), DialogResult = DialogResult.OK };
            Controls.AddRange(new Control[] { lblInfo, cmdOK });
            // Enter and Escape both press the single OK button, so either key closes the dialog
            // with DialogResult.OK.
            AcceptButton = CancelButton = cmdOK;
        }
    }
}
