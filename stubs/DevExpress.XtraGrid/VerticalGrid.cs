// Stand-in for DevExpress XtraVerticalGrid (PropertyGridControl): wraps a WinForms PropertyGrid.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraVerticalGrid.Events;
using DevExpress.XtraVerticalGrid.Rows;

namespace DevExpress.XtraVerticalGrid.Events
{
    public class CellValueChangedEventArgs : EventArgs
    {
        public CellValueChangedEventArgs(string fieldName, object value) { FieldName = fieldName; Value = value; }
        public string FieldName { get; }
        public object Value { get; }
    }
    public delegate void CellValueChangedEventHandler(object sender, CellValueChangedEventArgs e);
}

namespace DevExpress.XtraVerticalGrid.Rows
{
    public class DefaultEditor
    {
        public DefaultEditor(Type editingType, RepositoryItem editor) { EditingType = editingType; Editor = editor; }
        public Type EditingType { get; }
        public RepositoryItem Editor { get; }
    }
}

namespace DevExpress.XtraVerticalGrid
{
    public enum EditorAlignment { Default, Near, Far, Center, Stretch, EditorToRight }
    public enum LayoutViewStyle { BandsView, SingleRecordView, MultiRecordView }

    public class PropertyGridControl : Control, ISupportInitialize
    {
        readonly PropertyGrid _grid = new PropertyGrid { Dock = DockStyle.Fill, ToolbarVisible = false, HelpVisible = false };

        public PropertyGridControl()
        {
            Controls.Add(_grid);
            _grid.PropertyValueChanged += (s, e) => CellValueChanged?.Invoke(this, new CellValueChangedEventArgs(e.ChangedItem?.PropertyDescriptor?.Name, e.ChangedItem?.Value));
        }

        public event CellValueChangedEventHandler CellValueChanged;
        public object SelectedObject { get => _grid.SelectedObject; set => _grid.SelectedObject = value; }
        /// <summary>
        /// Editors added here are only stored and never reach the inner grid, unlike DevExpress,
        /// which uses them to edit cells of the matching type.
        /// </summary>
        public List<DefaultEditor> DefaultEditors { get; } = new List<DefaultEditor>();
        public int RecordWidth { get; set; } = 100;
        public int RowHeaderWidth { get; set; } = 100;
        public LayoutViewStyle LayoutStyle { get; set; } = LayoutViewStyle.SingleRecordView;
        public DevExpress.XtraEditors.Controls.BorderStyles BorderStyle { get; set; }
        public object MenuManager { get; set; }
        public BehaviorOptions OptionsBehavior { get; } = new BehaviorOptions();
        public ViewOptions OptionsView { get; } = new ViewOptions();
        /// <summary>
        /// BeginInit and EndInit do nothing in this stub, unlike DevExpress, which holds back
        /// layout updates between the two calls.
        /// </summary>
        public void BeginInit() { }
        public void EndInit() { }

        public class BehaviorOptions { public EditorShowMode EditorShowMode { get; set; } }
        public class ViewOptions
        {
            public DefaultBoolean AllowReadOnlyRowAppearance { get; set; }
            public EditorAlignment EditorAlignment { get; set; }
            public bool FixRowHeaderPanelWidth { get; set; }
            public int MinRowAutoHeight { get; set; }
            public bool ShowRootLevelIndent { get; set; } = true;
        }
    }
}
