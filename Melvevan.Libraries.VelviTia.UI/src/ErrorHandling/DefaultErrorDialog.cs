/*
 * Shows an error that ExceptionHelper.HandleError reports: the message (and any extra information)
 * and, unless in friendly mode, the full exception report. Silent mode or a call without visual
 * errors shows nothing; a report from another thread is shown on the UI thread.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Melvevan.Libraries.VelviTia.ApplicationFeedback;

namespace Melvevan.Libraries.VelviTia.UI.ErrorHandling
{
    public class DefaultErrorDialog : Form
    {
        public DefaultErrorDialog(ErrorHandlerEventArgs e)
        {
            Text = "Error";
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = ShowInTaskbar = false;
            ClientSize = new Size(520, e.Friendly ? 130 : 360);
            var details = new TextBox { Name = "txtDetails", Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, WordWrap = false, Dock = DockStyle.Fill, Text = e.ExceptionMessageText, Visible = !e.Friendly };
            var message = new Label { Name = "lblMessage", Dock = DockStyle.Top, Height = 80, Padding = new Padding(8), Text = e.Message + (string.IsNullOrEmpty(e.ExtraInformation) ? "" : Environment.NewLine + Environment.NewLine + e.ExtraInformation) };
            var buttons = new Panel { Dock = DockStyle.Bottom, Height = 40 };
            var cmdOK = new Button { Name = "cmdOK", Text = "OK", DialogResult = DialogResult.OK, Anchor = AnchorStyles.Top | AnchorStyles.Right, Location = new Point(buttons.Width - 87, 8) };
            buttons.Controls.Add(cmdOK);
            Controls.AddRange(new Control[] { details, message, buttons });
            AcceptButton = CancelButton = cmdOK;
        }

        /// <summary>Handler for ExceptionHelper.CustomErrorHandler.</summary>
        public static void DefaultErrorDialogHandler(object sender, ErrorHandlerEventArgs e)
        {
            if (e.SilentMode || !e.VisualErrors)
                return;
            var owner = Application.OpenForms.Cast<Form>().FirstOrDefault();
            if (owner != null && owner.InvokeRequired)
            {
                owner.Invoke(new Action(() => DefaultErrorDialogHandler(sender, e)));
                return;
            }
            using (var f = new DefaultErrorDialog(e))
                f.ShowDialog();
        }
    }
}
