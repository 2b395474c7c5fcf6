/*
 * Settings panel of the LAS connector: the LAS file or URL, picked through FileSourceEditor.
 */
using System;
using System.Threading.Tasks;
using System.Windows.Forms;

namespace SOLVEREX.Libraries.GenXConnectors.UI
{
    /// <summary>
    /// Keeps the chosen source in _fileSource rather than in the connector until SyncUIToConnector
    /// copies it across.
    /// </summary>
    public class ucLASEditor : BaseConnectorUI
    {
        private FileSource _fileSource = null;
        private TextBox txtFileName;
        private Button cmdBrowse;

        /// <summary>
        /// A direct cast, so it throws InvalidCastException if _connector holds another connector
        /// type.
        /// </summary>
        private cLASConnector MyConnector { get { return (cLASConnector)_connector; } }

        public ucLASEditor()
        {
            InitializeComponent();
        }

        protected override IDataConnector BuildConnector()
        {
            return new cLASConnector();
        }

        protected override void SyncConnectorToUI()
        {
            _fileSource = MyConnector.FileOrURL;
            // With no source the null-conditional leaves the box empty.
            txtFileName.Text = _fileSource?.Path;
        }

        protected override void SyncUIToConnector()
        {
            // A null _fileSource keeps the connector's existing source rather than clearing it.
            if (_connector != null && _fileSource != null) MyConnector.FileOrURL = _fileSource;
        }

        public async override Task<bool> ConfigurationSuccessAsync()
        {
            // Succeeds only once a source with a non-empty path is chosen.
            return await Task.FromResult(!string.IsNullOrEmpty(_fileSource?.Path));
        }

        private void cmdBrowse_Click(object sender, EventArgs e)
        {
            // The dialog starts from the current source and is disposed when it closes.
            using (FileSourceEditor fsEditor = new FileSourceEditor(_fileSource, "LAS", "las"))
            {
                if (fsEditor.ShowDialog(this) == DialogResult.OK)
                {
                    _fileSource = fsEditor.FileSource;
                    txtFileName.Text = _fileSource?.Path;
                    // Reached only on OK, so Cancel leaves _fileSource, the box and listeners
                    // untouched.
                    RaisePropertiesChanged();
                }
            }
        }

        private void InitializeComponent()
        {
            this.txtFileName = new TextBox();
            this.cmdBrowse = new Button();
            this.SuspendLayout();
            this.txtFileName.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.txtFileName.Location = new System.Drawing.Point(3, 5);
            this.txtFileName.ReadOnly = true;
            this.txtFileName.Size = new System.Drawing.Size(590, 20);
            this.cmdBrowse.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.cmdBrowse.Location = new System.Drawing.Point(599, 3);
            this.cmdBrowse.Size = new System.Drawing.Size(75, 23);
            this.cmdBrowse.Text = "&Browse...";
            this.cmdBrowse.Click += new EventHandler(this.cmdBrowse_Click);
            this.Controls.Add(this.txtFileName);
            this.Controls.Add(this.cmdBrowse);
            this.Name = "ucLASEditor";
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
