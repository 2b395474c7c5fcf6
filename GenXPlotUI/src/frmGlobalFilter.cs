/*
 * Picks the attribute (by column name, across all data sources) that the data set filters on
 * globally. On OK the choice is written to the data manager; a changed choice drops the filter
 * values set for the old column. "(None)" switches the global filter off.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources;

namespace GenXPlotUI
{
    /// <summary>
    /// Modal dialog whose OK handler reads and writes the manager's global properties, so the
    /// caller must set DataManager before showing it.
    /// </summary>
    public class frmGlobalFilter : Form
    {
        /// <summary>
        /// Listed first among the choices; on OK it maps to an empty column name, which turns the
        /// global filter off.
        /// </summary>
        private const string NONE = "(None)";
        private DataSourceManager _dataMan;

        internal readonly ComboBox cboColumn = new ComboBox { Name = "cboColumn", DropDownStyle = ComboBoxStyle.DropDownList, Location = new Point(12, 32), Width = 356 };

        public frmGlobalFilter()
        {
            Text = "Global Filter";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MinimizeBox = MaximizeBox = ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(380, 96);
            var cmdOK = new Button { Name = "cmdOK", Text = "&OK", Location = new Point(212, 64) };
            var cmdCancel = new Button { Name = "cmdCancel", Text = "&Cancel", Location = new Point(293, 64), DialogResult = DialogResult.Cancel };
            cmdOK.Click += cmdOK_Click;
            Controls.AddRange(new Control[] { new Label { Text = "Attribute that filters all Data Sources:", Location = new Point(12, 10), Size = new Size(356, 20) }, cboColumn, cmdOK, cmdCancel });
            AcceptButton = cmdOK;
            CancelButton = cmdCancel;
        }

        /// <summary>
        /// Setting this rebuilds the choices from the manager's attributes and selects the current
        /// column; a null manager throws.
        /// </summary>
        public DataSourceManager DataManager
        {
            get => _dataMan;
            set
            {
                _dataMan = value;
                cboColumn.Items.Clear();
                cboColumn.Items.Add(NONE);
                // Names are de-duplicated by exact text and sorted. A column that several data
                // sources share appears once, but "Region" and "region" would both appear.
                cboColumn.Items.AddRange(value.AllAttributes().Select(a => a.ColumnName).Distinct().OrderBy(c => c).ToArray());
                string current = value.GlobalProperties.GlobalFilterColumnName;
                // A stored column that no attribute still has shows as "(None)".
                cboColumn.SelectedItem = string.IsNullOrEmpty(current) || !cboColumn.Items.Contains(current) ? NONE : current;
            }
        }

        private void cmdOK_Click(object sender, EventArgs e)
        {
            string column = (string)cboColumn.SelectedItem == NONE ? "" : (string)cboColumn.SelectedItem;
            // A null stored name counts as empty. Keeping "(None)" when nothing was stored is then
            // no change, and the definition is kept.
            if (column != (_dataMan.GlobalProperties.GlobalFilterColumnName ?? ""))
            {
                _dataMan.GlobalProperties.GlobalFilterColumnName = column;
                // The filter values belong to the old column, so any change of column clears them.
                _dataMan.GlobalProperties.GlobalFilterDefinition = null;
            }
            // Setting DialogResult closes the modal dialog.
            DialogResult = DialogResult.OK;
        }
    }
}
