/*
 * Settings panel of the clipboard connector: shows the delimited text the connector will read,
 * taken from the clipboard when the connector holds none yet, or again on Paste.
 */
using System;
using System.Threading.Tasks;
using System.Windows.Forms;
using SOLVEREX.Libraries.GenXConnectors;
using SOLVEREX.Libraries.GenXConnectors.UI;

namespace MelvevanCommon
{
    public class frmClipboardImport : BaseConnectorUI
    {
        private TextBox txtData;
        private Button cmdPaste;

        /// <summary>
        /// A direct cast, so it throws InvalidCastException if _connector holds another connector
        /// type.
        /// </summary>
        private cTextClipBoardConnector MyConnector { get { return (cTextClipBoardConnector)_connector; } }

        public frmClipboardImport()
        {
            InitializeComponent();
        }

        protected override IDataConnector BuildConnector()
        {
            return new cTextClipBoardConnector();
        }

        protected override void SyncConnectorToUI()
        {
            txtData.Text = MyConnector.OriginalData;
            // An empty connector text triggers an automatic paste; if the clipboard has no text,
            // the box stays empty.
            if (txtData.Text.Length == 0) PasteClipboard();
        }

        protected override void SyncUIToConnector()
        {
            // Stores the box text exactly, empty or whitespace-only included.
            if (_connector != null) MyConnector.OriginalData = txtData.Text;
        }

        public async override Task<bool> ConfigurationSuccessAsync()
        {
            // Whitespace-only text counts as unconfigured, though SyncUIToConnector would still
            // store it.
            return await Task.FromResult(txtData.Text.Trim().Length > 0);
        }

        private void PasteClipboard()
        {
            // Non-text clipboard content leaves the current text in place.
            if (Clipboard.ContainsText()) txtData.Text = Clipboard.GetText();
        }

        private void cmdPaste_Click(object sender, EventArgs e)
        {
            PasteClipboard();
        }

        private void txtData_TextChanged(object sender, EventArgs e)
        {
            // The box is read-only, so this fires only for pastes, including the automatic one in
            // SyncConnectorToUI.
            RaisePropertiesChanged();
        }

        private void InitializeComponent()
        {
            this.cmdPaste = new Button();
            this.txtData = new TextBox();
            this.SuspendLayout();
            this.cmdPaste.Location = new System.Drawing.Point(3, 3);
            this.cmdPaste.Size = new System.Drawing.Size(150, 23);
            this.cmdPaste.Text = "&Paste from Clipboard";
            this.cmdPaste.Click += new EventHandler(this.cmdPaste_Click);
            this.txtData.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.txtData.Location = new System.Drawing.Point(3, 32);
            this.txtData.Multiline = true;
            this.txtData.ReadOnly = true;
            this.txtData.ScrollBars = ScrollBars.Both;
            this.txtData.WordWrap = false;
            this.txtData.Size = new System.Drawing.Size(671, 345);
            this.txtData.TextChanged += new EventHandler(this.txtData_TextChanged);
            this.Controls.Add(this.cmdPaste);
            this.Controls.Add(this.txtData);
            this.Name = "frmClipboardImport";
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
