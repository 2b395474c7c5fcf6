/*
 * Modal start-up chooser. The caller sets MostRecentFile and ShowCreateNew, shows the dialog, then
 * reads LoadType and FileName. On load the labels are filled from the product name, the version
 * and the recent path, and the recent link is enabled only when that path exists on disk. Each
 * link and the close image record a choice and set DialogResult to OK, which closes the modal
 * dialog. Closing also reports OK, so callers tell the outcomes apart by LoadType.
 */
using System;
using System.Windows.Forms;
using System.Drawing.Drawing2D;

namespace SOLVEREX.Libraries.PlotAnythingCommon.UI
{
    [
        System.Diagnostics.CodeAnalysis.SuppressMessage("Performance", "CA1810:Initialize reference type static fields inline", Justification = "")
    ]
    public partial class frmSpecialOpen2 : Form
    {
        public enum eLoadType
        {
            elt_New,
            elt_Recent,
            elt_Browse,
            elt_Close
        }

        private string m_sFileName;
        private eLoadType m_eLoadType;

        /// <summary>
        /// Shown in lblRecent until the caller supplies a path; File.Exists returns false for it,
        /// so the recent link stays disabled.
        /// </summary>
        private string m_sMostRecentFile = "<None>";

        private const double AnimationInSeconds = 0.5;

        public frmSpecialOpen2()
        {
            InitializeComponent();

            // hack 
            lnkStartNew.Visible = true;
        }

        public bool ShowCreateNew
        {
            get => lnkStartNew.Visible;
            set => lnkStartNew.Visible = value;
        }

        public eLoadType LoadType => m_eLoadType;

        public string FileName => m_sFileName;

        public string MostRecentFile
        {
            set => m_sMostRecentFile = value;
        }

        private void frmSpecialOpen_Load(object sender, EventArgs e)
        {
            lblWelcome.Text = string.Format(lblWelcome.Text, Application.ProductName);
            // The designer text of lblRecent has a {0} slot that receives the path, so
            // MostRecentFile must be set before the dialog loads.
            lblRecent.Text = string.Format(lblRecent.Text, m_sMostRecentFile);

            lblInfo.Text = Application.ProductName;
            lblVersion.Text = Application.ProductVersion.ToString();

            lnkRecent.Enabled = System.IO.File.Exists(m_sMostRecentFile);
        }

        private void lnkRecent_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            m_eLoadType = eLoadType.elt_Recent;
            // Only this choice returns a path; the other choices leave FileName empty for the
            // caller to fill.
            m_sFileName = m_sMostRecentFile;
            DialogResult = DialogResult.OK;
        }

        private void lnkBrowse_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            m_eLoadType = eLoadType.elt_Browse;
            m_sFileName = "";
            DialogResult = DialogResult.OK;
        }

        private void lnkStartNew_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            m_eLoadType = eLoadType.elt_New;
            m_sFileName = "";
            DialogResult = DialogResult.OK;
        }

        private void picClose_Click(object sender, EventArgs e)
        {
            m_eLoadType = eLoadType.elt_Close;
            m_sFileName = "";
            DialogResult = DialogResult.OK;
        }

        private void picClose_MouseEnter(object sender, EventArgs e)
        {
            // Shifts the image one pixel down and right while hovered; MouseLeave undoes the
            // shift, so the two handlers must stay paired.
            picClose.Left += 1;
            picClose.Top += 1;
        }

        private void picClose_MouseLeave(object sender, EventArgs e)
        {
            picClose.Left -= 1;
            picClose.Top -= 1;
        }
    }
}
