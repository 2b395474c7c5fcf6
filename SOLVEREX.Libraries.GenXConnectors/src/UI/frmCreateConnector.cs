/*
 * Lets the user pick the kind of connector for a new data source from the connector types found
 * beside this assembly, ordered by DisplayOrdinal. Professional connectors are offered only when
 * allowed. Picking the type named by SetCurrentConnector restores that connector with its saved
 * properties; any other pick gives a new connector of that type.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace SOLVEREX.Libraries.GenXConnectors.UI
{
    public class frmCreateConnector : Form
    {
        /// <summary>
        /// These are set by SetCurrentConnector and read only in cmdOK_Click.
        /// </summary>
        private string _currentType;
        private string _currentProperties;
        private ListView lvConnectors;
        private ImageList il32;
        private Label lblDescription;
        private Button cmdOK;
        private Button cmdCancel;

        public BaseConnector Connector { get; private set; }

        /// <summary>
        /// Each type must have a parameterless constructor and derive from BaseConnector. The
        /// instance made here only supplies display details and is stored in Tag; it is never
        /// returned as Connector. Its image key is TypeName, so a connector without an icon shows
        /// no image.
        /// </summary>
        public frmCreateConnector(Dictionary<string, Type> connectorTypes, bool allowProfessional)
        {
            InitializeComponent();
            var connectors = connectorTypes.Values.Select(t => (BaseConnector)Activator.CreateInstance(t))
                .Where(c => allowProfessional || !c.IsProfessional).OrderBy(c => c.DisplayOrdinal);
            foreach (BaseConnector c in connectors)
            {
                if (c.Icon != null) il32.Images.Add(c.TypeName, c.Icon);
                lvConnectors.Items.Add(new ListViewItem(c.DisplayType, c.TypeName) { Tag = c });
            }
        }

        /// <summary>
        /// Call this after construction. Selecting the matching item raises SelectedIndexChanged,
        /// which shows its description and enables OK.
        /// </summary>
        public void SetCurrentConnector(string typeName, string properties)
        {
            _currentType = typeName;
            _currentProperties = properties;
            foreach (ListViewItem item in lvConnectors.Items)
                item.Selected = ((BaseConnector)item.Tag).TypeName == typeName;
        }

        private BaseConnector SelectedConnector
        {
            // Returns null unless exactly one item is selected. MultiSelect is off, so this means
            // no item is selected.
            get { return lvConnectors.SelectedItems.Count == 1 ? (BaseConnector)lvConnectors.SelectedItems[0].Tag : null; }
        }

        private void lvConnectors_SelectedIndexChanged(object sender, EventArgs e)
        {
            lblDescription.Text = SelectedConnector?.Description;
            cmdOK.Enabled = SelectedConnector != null;
        }

        /// <summary>
        /// Double-click also comes here, so the null check covers a double-click on empty space.
        /// </summary>
        private void cmdOK_Click(object sender, EventArgs e)
        {
            BaseConnector picked = SelectedConnector;
            if (picked == null) return;
            // If the saved type is picked again, the connector is restored from its saved
            // properties. A null from CreateConnector falls through to a fresh instance.
            if (!string.IsNullOrEmpty(_currentType) && picked.TypeName == _currentType)
                Connector = BaseConnector.CreateConnector(_currentType, _currentProperties);
            // A new instance is made rather than returning the listed template object.
            Connector = Connector ?? (BaseConnector)Activator.CreateInstance(picked.GetType());
            this.DialogResult = DialogResult.OK;
        }

        private void InitializeComponent()
        {
            this.lvConnectors = new ListView();
            this.il32 = new ImageList();
            this.lblDescription = new Label();
            this.cmdOK = new Button();
            this.cmdCancel = new Button();
            this.SuspendLayout();
            this.il32.ImageSize = new System.Drawing.Size(32, 32);
            this.il32.ColorDepth = ColorDepth.Depth32Bit;
            this.lvConnectors.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.lvConnectors.HideSelection = false;
            this.lvConnectors.LargeImageList = this.il32;
            this.lvConnectors.Location = new System.Drawing.Point(12, 12);
            this.lvConnectors.MultiSelect = false;
            this.lvConnectors.Size = new System.Drawing.Size(460, 220);
            this.lvConnectors.View = View.LargeIcon;
            this.lvConnectors.SelectedIndexChanged += new EventHandler(this.lvConnectors_SelectedIndexChanged);
            this.lvConnectors.DoubleClick += new EventHandler(this.cmdOK_Click);
            this.lblDescription.Anchor = AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.lblDescription.Location = new System.Drawing.Point(12, 240);
            this.lblDescription.Size = new System.Drawing.Size(460, 40);
            this.cmdOK.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.cmdOK.Enabled = false;
            this.cmdOK.Location = new System.Drawing.Point(316, 288);
            this.cmdOK.Size = new System.Drawing.Size(75, 23);
            this.cmdOK.Text = "&OK";
            this.cmdOK.Click += new EventHandler(this.cmdOK_Click);
            this.cmdCancel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.cmdCancel.DialogResult = DialogResult.Cancel;
            this.cmdCancel.Location = new System.Drawing.Point(397, 288);
            this.cmdCancel.Size = new System.Drawing.Size(75, 23);
            this.cmdCancel.Text = "&Cancel";
            this.AcceptButton = this.cmdOK;
            this.CancelButton = this.cmdCancel;
            this.ClientSize = new System.Drawing.Size(484, 323);
            this.Controls.Add(this.lvConnectors);
            this.Controls.Add(this.lblDescription);
            this.Controls.Add(this.cmdOK);
            this.Controls.Add(this.cmdCancel);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmCreateConnector";
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Select a Data Connector";
            this.ResumeLayout(false);
        }
    }
}
