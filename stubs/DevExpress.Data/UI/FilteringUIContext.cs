// Stand-in for DevExpress.Utils.Filtering.FilteringUIContext and its event types
// (DevExpress.Utils), with DevExpress.XtraEditors.Filtering.FilterUIEditorContainerEdit.
// RetrieveFields reads the fields of the client view's data source (the view's DataSource, or its
// GridControl's), and for each one that FieldRetrieving does not cancel puts a plain filter editor
// (a FilterControl under the field's name) into Control. An edit there makes FilterCriteria the And
// of all editors' criteria and raises FilterCriteriaChanged. Setting FilterCriteria shows each
// And-part in the editor of the one field it names (parts naming other or several fields go to
// the first editor) and raises nothing.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Data.Filtering;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Filtering;

namespace DevExpress.Utils.Filtering
{
    public class FilterCriteriaChangedEventArgs : EventArgs
    {
        public FilterCriteriaChangedEventArgs(CriteriaOperator filterCriteria) { FilterCriteria = filterCriteria; }
        public CriteriaOperator FilterCriteria { get; }
    }

    public delegate void FilterCriteriaChangedEventHandler(object sender, FilterCriteriaChangedEventArgs e);

    public class FilteringUIFieldRetrievingEventArgs : EventArgs
    {
        public FilteringUIFieldRetrievingEventArgs(string propertyName, Type propertyType) { PropertyName = propertyName; PropertyType = propertyType; }
        public string PropertyName { get; }
        public Type PropertyType { get; }
        public bool Cancel { get; set; }
    }

    public class FilteringUIFieldRetrievedEventArgs : EventArgs
    {
        public FilteringUIFieldRetrievedEventArgs(string propertyName, Control control) { PropertyName = propertyName; Control = control; }
        public string PropertyName { get; }
        public Control Control { get; }
    }

    public class FilteringUIContext : Component, ISupportInitialize
    {
        readonly List<FilterUIEditorContainerEdit> _editors = new List<FilterUIEditorContainerEdit>();
        CriteriaOperator _criteria;

        public FilteringUIContext(IContainer container) { container?.Add(this); }

        public event FilterCriteriaChangedEventHandler FilterCriteriaChanged;
        public event EventHandler<FilteringUIFieldRetrievingEventArgs> FieldRetrieving;
        public event EventHandler<FilteringUIFieldRetrievedEventArgs> FieldRetrieved;

        /// <summary>The view whose data source gives the fields (any object with DataSource or GridControl.DataSource).</summary>
        public object Client { get; set; }
        /// <summary>The container that receives the field editors.</summary>
        public Control Control { get; set; }

        public CriteriaOperator FilterCriteria
        {
            get => _criteria;
            set { _criteria = value; ShowInEditors(); }
        }

        public void BeginInit() { }
        public void EndInit() { }

        public void RetrieveFields()
        {
            foreach (var old in _editors) { old.Parent?.Controls.Remove(old); old.Dispose(); }
            _editors.Clear();
            object source = Member(Client, "DataSource") ?? Member(Member(Client, "GridControl"), "DataSource");
            if (source == null) return;
            foreach (PropertyDescriptor field in ListBindingHelper.GetListItemProperties(source))
            {
                var retrieving = new FilteringUIFieldRetrievingEventArgs(field.Name, field.PropertyType);
                FieldRetrieving?.Invoke(this, retrieving);
                if (retrieving.Cancel) continue;
                // Every field gets the same text criteria editor here whatever its type, while the
                // DevExpress context picks an editor that suits the field's type, such as a range
                // or a checked list.
                var editor = new FilterUIEditorContainerEdit(field.Name);
                editor.CriteriaChanged += (s, e) => OnEditorChanged();
                _editors.Add(editor);
                FieldRetrieved?.Invoke(this, new FilteringUIFieldRetrievedEventArgs(field.Name, editor));
                Control?.Controls.Add(editor);
            }
            ShowInEditors();
        }

        static object Member(object owner, string name) =>
            owner?.GetType().GetProperties().FirstOrDefault(p => p.Name == name && p.GetIndexParameters().Length == 0)?.GetValue(owner);

        void OnEditorChanged()
        {
            _criteria = And(_editors.Select(x => x.Criteria).Where(x => !ReferenceEquals(x, null)).ToList());
            FilterCriteriaChanged?.Invoke(this, new FilterCriteriaChangedEventArgs(_criteria));
        }

        static CriteriaOperator And(List<CriteriaOperator> parts) =>
            parts.Count == 0 ? null : parts.Count == 1 ? parts[0] : new GroupOperator(GroupOperatorType.And, parts);

        void ShowInEditors()
        {
            if (_editors.Count == 0) return;
            var parts = _criteria is GroupOperator g && g.OperatorType == GroupOperatorType.And ? g.Operands.ToList()
                : ReferenceEquals(_criteria, null) ? new List<CriteriaOperator>() : new List<CriteriaOperator> { _criteria };
            var byEditor = _editors.ToDictionary(x => x, x => new List<CriteriaOperator>());
            foreach (var part in parts)
            {
                var names = new HashSet<string>();
                CollectProperties(part, names);
                var editor = names.Count == 1 ? _editors.FirstOrDefault(x => x.PropertyName == names.First()) : null;
                byEditor[editor ?? _editors[0]].Add(part);
            }
            foreach (var pair in byEditor) pair.Key.Criteria = And(pair.Value);
        }

        static void CollectProperties(CriteriaOperator op, HashSet<string> names)
        {
            IEnumerable<CriteriaOperator> children;
            switch (op)
            {
                case OperandProperty p: names.Add(p.PropertyName); return;
                case BinaryOperator b: children = new[] { b.LeftOperand, b.RightOperand }; break;
                case UnaryOperator u: children = new[] { u.Operand }; break;
                case GroupOperator gr: children = gr.Operands; break;
                case FunctionOperator f: children = f.Operands; break;
                case InOperator i: children = i.Operands.Concat(new[] { i.LeftOperand }); break;
                case BetweenOperator bt: children = new[] { bt.TestExpression, bt.BeginExpression, bt.EndExpression }; break;
                default: return;
            }
            foreach (var child in children) CollectProperties(child, names);
        }
    }
}

namespace DevExpress.XtraEditors.Filtering
{
    /// <summary>The filter editor of one field: its name above a FilterControl.</summary>
    public class FilterUIEditorContainerEdit : UserControl
    {
        readonly FilterControl _filter = new FilterControl { Dock = DockStyle.Fill };

        public FilterUIEditorContainerEdit(string propertyName)
        {
            PropertyName = propertyName;
            Controls.Add(_filter);
            Controls.Add(new Label { Text = propertyName, Dock = DockStyle.Top, AutoSize = true });
            _filter.FilterChanged += (s, e) => CriteriaChanged?.Invoke(this, EventArgs.Empty);
        }

        public string PropertyName { get; }

        public CriteriaOperator Criteria
        {
            get => _filter.FilterCriteria;
            set => _filter.FilterCriteria = value;
        }

        public event EventHandler CriteriaChanged;
    }
}

namespace DevExpress.XtraEditors.Filtering.Templates
{
    // Only imported by `using`; this placeholder makes the namespace exist.
    internal static class DataFilteringTemplatesPlaceholder { }
}
