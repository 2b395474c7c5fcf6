/*
 * Small dialog that edits the text of a chart title: the caller sets TitleText, shows the dialog
 * and reads TitleText back when it returns OK.
 */
using System.Drawing;
using System.Windows.Forms;

namespace SOLVEREX.Controls.DevExpressExtensions.Chart
{
    public class ChangeChartTitle : Form
    {
        private readonly TextBox txtTitle = new TextBox { Location = new Point(8, 8), Width = 284 };

        public ChangeChartTitle()
        {
            var cmdOK = new Button { Text = "OK", DialogResult = DialogResult.OK, Location = new Point(136, 36) };
            var cmdCancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Location = new Point(217, 36) };
            Text = "Chart Title";
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            ClientSize = new Size(300, 66);
            ShowInTaskbar = false;
            AcceptButton = cmdOK;
            CancelButton = cmdCancel;
            Controls.AddRange(new Control[] { txtTitle, cmdOK, cmdCancel });
        }

        public string TitleText
        {
            get { return txtTitle.Text; }
            set { txtTitle.Text = value; }
        }
    }
}
