/*
 * Asks the user for one line of text. The optional validator gets the entered text and returns
 * the reason it is refused (null or empty accepts it); a refused value keeps the box open with
 * the reason shown under the text.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Melvevan.Libraries.VelviTia.UI
{
    /// <summary>
    /// What InputBox.Show returns; Text is empty whenever OK is false.
    /// </summary>
    public class InputBoxResult
    {
        public bool OK { get; set; }
        public string Text { get; set; }
    }

    public static class InputBox
    {
        /// <summary>
        /// Shows the dialog modally and waits. The validator runs only on OK, never on Cancel or
        /// when the window is closed.
        /// </summary>
        public static InputBoxResult Show(string prompt, string title, string defaultValue = "", Func<string, string> validator = null)
        {
            using (var f = new InputBoxForm(prompt, title, defaultValue, validator))
            {
                bool ok = f.ShowDialog() == DialogResult.OK;
                // The text is read inside the using block, before the form and its controls are
                // disposed.
                return new InputBoxResult { OK = ok, Text = ok ? f.txtValue.Text : "" };
            }
        }

        private class InputBoxForm : Form
        {
            /// <summary>
            /// Internal so that Show can read the entered text after the dialog closes.
            /// </summary>
            internal readonly TextBox txtValue = new TextBox { Name = "txtValue", Location = new Point(12, 34), Width = 356 };
            /// <summary>
            /// Empty until a value is refused; it then holds the latest reason.
            /// </summary>
            private readonly Label lblError = new Label { Name = "lblError", Location = new Point(12, 60), Size = new Size(356, 30), ForeColor = Color.Red };
            private readonly Func<string, string> _validator;

            public InputBoxForm(string prompt, string title, string defaultValue, Func<string, string> validator)
            {
                _validator = validator;
                Text = title;
                FormBorderStyle = FormBorderStyle.FixedDialog;
                MinimizeBox = MaximizeBox = ShowInTaskbar = false;
                StartPosition = FormStartPosition.CenterParent;
                ClientSize = new Size(380, 126);
                txtValue.Text = defaultValue;
                // OK has no DialogResult of its own, so a click doesn't close the form until
                // cmdOK_Click accepts the text.
                var cmdOK = new Button { Name = "cmdOK", Text = "OK", Location = new Point(212, 94) };
                var cmdCancel = new Button { Name = "cmdCancel", Text = "Cancel", Location = new Point(293, 94), DialogResult = DialogResult.Cancel };
                cmdOK.Click += cmdOK_Click;
                Controls.AddRange(new Control[] { new Label { Text = prompt, Location = new Point(12, 12), Size = new Size(356, 20) }, txtValue, lblError, cmdOK, cmdCancel });
                AcceptButton = cmdOK;
                CancelButton = cmdCancel;
            }

            private void cmdOK_Click(object sender, EventArgs e)
            {
                // With no validator the reason is null, so any text, including empty text, is
                // accepted.
                string reason = _validator?.Invoke(txtValue.Text);
                if (string.IsNullOrEmpty(reason))
                {
                    DialogResult = DialogResult.OK;
                    return;
                }
                lblError.Text = reason;
                // A refused value keeps the form open with the whole text selected, so typing
                // replaces it. For example, a validator returning "Name in use" for "A" puts that
                // reason in the label and the dialog stays open.
                txtValue.Focus();
                txtValue.SelectAll();
            }
        }
    }
}
