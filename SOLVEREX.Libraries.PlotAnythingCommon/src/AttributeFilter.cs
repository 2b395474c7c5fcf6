/*
 * The filter panel that the plots and the attribute filter dialog host: a criteria editor
 * (FilterControl) beside the list of fields that Initialize gives it, and an Apply button. Apply
 * raises ApplyFilter with the criteria twice: as SQLite WHERE text (SQLiteWhereGenerator, null for
 * no criteria) and as criteria text, which CurrentFilterString reads and restores. A list of
 * attributes is filtered by their column names; a single attribute by the value field Data, the
 * name its value grid (frmAttributeFilter) uses.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes;
using SOLVEREX.Libraries.PlotAnythingCommon.UI;

namespace SOLVEREX.Libraries.PlotAnythingCommon
{
    public class AttributeFilter : UserControl
    {
        public delegate void ApplyFilterEventHandler(string sqlFilter, string dxFilter);
        public event ApplyFilterEventHandler ApplyFilter;

        private readonly FilterControl fcFilter;
        private readonly ListBox lstFields;
        private readonly SimpleButton cmdApply;

        public AttributeFilter()
        {
            fcFilter = new FilterControl { Dock = DockStyle.Fill, Name = "fcFilter" };
            lstFields = new ListBox { Dock = DockStyle.Top, Height = 90, Name = "lstFields" };
            cmdApply = new SimpleButton { Dock = DockStyle.Bottom, Text = "Apply Filter", Name = "cmdApply" };
            cmdApply.Click += cmdApply_Click;
            Controls.Add(fcFilter);
            Controls.Add(lstFields);
            Controls.Add(cmdApply);
        }

        public void Initialize(cDisplayAttribute oAttr)
        {
            ShowFields(new[] { (oAttr.DisplayName, "Data") });
        }

        public void Initialize(List<cBaseAttribute> attributes)
        {
            ShowFields(attributes.Select(a => (a.DisplayName, a.ColumnName)));
        }

        private void ShowFields(IEnumerable<(string caption, string field)> fields)
        {
            lstFields.Items.Clear();
            foreach (var (caption, field) in fields)
                lstFields.Items.Add(caption + "  [" + field + "]");
        }

        /// <summary>
        /// The criteria as text, e.g. [Zone] = 'A' And [Depth] > 100; empty text clears it.
        /// </summary>
        [DefaultValue("")]
        public string CurrentFilterString
        {
            get => fcFilter.FilterString;
            set => fcFilter.FilterString = value;
        }

        private void cmdApply_Click(object sender, EventArgs e)
        {
            ApplyFilter?.Invoke(new SQLiteWhereGenerator().Process(fcFilter.FilterCriteria), fcFilter.FilterString);
        }
    }
}
