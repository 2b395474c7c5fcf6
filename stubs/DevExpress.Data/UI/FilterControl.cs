// Stand-in for DevExpress.XtraEditors.FilterControl (DevExpress.XtraEditors): a plain editor of
// the filter text. The user types criteria ("[A] > 5 And [B] = 'x'"); Enter or leaving the box
// parses it, and a valid, changed criteria becomes FilterCriteria and raises FilterChanged. Text that
// does not parse is marked in red and leaves FilterCriteria as it was; clearing the box clears it.
using System;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Data.Filtering;

namespace DevExpress.XtraEditors
{
    public class FilterChangedEventArgs : EventArgs { }

    public delegate void FilterChangedEventHandler(object sender, FilterChangedEventArgs e);

    public class FilterControl : Control
    {
        readonly TextBox _box = new TextBox { Multiline = true, Dock = DockStyle.Fill, ScrollBars = ScrollBars.Vertical };
        readonly ToolTip _tip = new ToolTip();
        CriteriaOperator _criteria;

        public FilterControl()
        {
            Controls.Add(_box);
            _box.KeyDown += (s, e) =>
            {
                if (e.KeyCode != Keys.Enter) return;
                e.SuppressKeyPress = true;
                ApplyText();
            };
            _box.Leave += (s, e) => ApplyText();
        }

        public event FilterChangedEventHandler FilterChanged;

        /// <summary>The view whose fields the filter names; kept for the caller.</summary>
        public object SourceControl { get; set; }
        public int NodeSeparatorHeight { get; set; }

        public CriteriaOperator FilterCriteria
        {
            get => _criteria;
            set { _criteria = value; ShowCriteria(); }
        }

        public string FilterString
        {
            get => CriteriaOperator.ToString(_criteria);
            set => FilterCriteria = CriteriaOperator.Parse(value);
        }

        void ShowCriteria()
        {
            _box.Text = FilterString;
            MarkError(null);
        }

        void MarkError(string message)
        {
            _box.BackColor = message == null ? SystemColors.Window : Color.MistyRose;
            _tip.SetToolTip(_box, message);
        }

        void ApplyText()
        {
            CriteriaOperator parsed;
            try { parsed = CriteriaOperator.Parse(_box.Text); }
            catch (CriteriaParserException ex)
            {
                MarkError(ex.Message);
                return;
            }
            MarkError(null);
            if (CriteriaOperator.ToString(parsed) == FilterString) return;
            _criteria = parsed;
            FilterChanged?.Invoke(this, new FilterChangedEventArgs());
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) _tip.Dispose();
            base.Dispose(disposing);
        }
    }
}
