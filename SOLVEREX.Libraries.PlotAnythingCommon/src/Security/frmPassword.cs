/*
 * Shows a password dialog in one of three modes and hands back the typed password encrypted. The
 * mode given at construction decides whether the confirm box is shown; in Input mode it is hidden
 * and the form is shrunk on load. Each box's Validating handler compares the two entries and marks
 * a mismatch through the shared ErrorProvider1. The OK click then reads those marks to decide
 * whether to close with DialogResult.OK, after which callers read Password.
 */
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using static Melvevan.Libraries.VelviTia.Encryption.SOLVEREXSecurity;

namespace SOLVEREX.Libraries.PlotAnythingCommon.Security
{
    public partial class frmPassword
    {
        /// <summary>
        /// Create and Modify behave the same here; only Input drops the confirm box and its checks.
        /// </summary>
        public enum ePasswordFormState
        {
            Create,
            Modify,
            Input
        }

        private ePasswordFormState m_eState;

        public string Password
        {
            get
            {
                if (string.IsNullOrEmpty(txtPassword.Text))
                {
                    return null;
                }
                else
                {
                    // An empty box gives null, not an encrypted empty string; otherwise the text
                    // goes through EncryptPassword on every read.
                    return EncryptPassword(txtPassword.Text);
                }
            }
        }

        public ePasswordFormState FormState
        {
            get
            {
                return m_eState;
            }
        }

        public string Caption
        {
            set
            {
                lblCaption.Text = value;
            }
        }

        public frmPassword(ePasswordFormState eState)
        {
            Load += frmPassword_Load;
            InitializeComponent();
            m_eState = eState;
            if (eState == ePasswordFormState.Input)
                pConfirmPassword.Visible = false;
        }

        private void txtConfirmPassword_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            ErrorProvider1.Clear();
            // A mismatch counts only once a password is typed: password "abc" with confirm "ab" is
            // flagged, but an empty password with any confirm text is not.
            if (!string.IsNullOrEmpty(txtPassword.Text) & (txtPassword.Text ?? "") != (txtConfirmPassword.Text ?? ""))
            {
                string ErrorMsg = "Password does not match";
                e.Cancel = true;
                ErrorProvider1.SetError((Control)sender, ErrorMsg);
            }
        }

        private void txtPassword_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            ErrorProvider1.Clear();
            // Input mode has no confirm box, so the comparison is skipped.
            if (!(m_eState == ePasswordFormState.Input))
            {
                if (!string.IsNullOrEmpty(txtConfirmPassword.Text) & (txtPassword.Text ?? "") != (txtConfirmPassword.Text ?? ""))
                {
                    string ErrorMsg = "Password does not match";
                    e.Cancel = true;
                    ErrorProvider1.SetError((Control)sender, ErrorMsg);
                }
            }
        }

        /// <summary>
        /// The OK button carries no DialogResult of its own, so the form stays open unless the last
        /// branch is reached.
        /// </summary>
        private void cmdOk_Click(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(txtPassword.Text))
            {
                ErrorProvider1.SetError(txtPassword, "Please enter password");
            }
            else if (string.IsNullOrEmpty(txtConfirmPassword.Text) & !(m_eState == ePasswordFormState.Input))
            {
                ErrorProvider1.SetError(txtConfirmPassword, "Please enter password");
            }
            else if (string.IsNullOrEmpty(ErrorProvider1.GetError(txtPassword)) & string.IsNullOrEmpty(ErrorProvider1.GetError(txtConfirmPassword)))
            {
                DialogResult = DialogResult.OK;
            }
        }

        private void frmPassword_Load(object sender, EventArgs e)
        {
            if (m_eState == ePasswordFormState.Input)
            {
                pConfirmPassword.Visible = false;
                Height = 144;
            }
        }
    }
}
