// Stand-in for DevExpress XtraGrid (GridControl, GridView, GridColumn): a read-only DataGridView in virtual mode
// over a list, a DataTable or all rows of a VirtualServerModeSource, with filter, sort and export.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Data;
using DevExpress.Data.Filtering;
using DevExpress.Data.Filtering.Helpers;
using DevExpress.Utils;
using DevExpress.Utils.Menu;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;

namespace DevExpress.XtraGrid
{
    public class GridControl : Control, ISupportInitialize
    {
        /// <summary>
        /// ReadOnly is fixed here, so neither OptionsBehavior.Editable nor a column's ColumnEdit
        /// ever opens an editor in a cell, unlike XtraGrid, where Editable defaults to true and
        /// cells can be edited in place.
        /// </summary>
        internal readonly DataGridView Grid = new DataGridView
        {
            Dock = DockStyle.Fill, VirtualMode = true, ReadOnly = true, AllowUserToAddRows = false, AllowUserToDeleteRows = false,
            AllowUserToResizeRows = false, RowHeadersVisible = false, SelectionMode = DataGridViewSelectionMode.FullRowSelect,
            BackgroundColor = SystemColors.Window, BorderStyle = BorderStyle.None
        };
        BaseView _main;
        object _source;

        public GridControl() { Controls.Add(Grid); }
        public BaseView MainView { get => _main; set { _main = value; if (value != null && value.GridControl != this) value.GridControl = this; } }
        public object DataSource { get => _source; set { _source = value; (MainView as GridView)?.Bind(value); } }
        public ViewRepositoryCollection ViewCollection { get; } = new ViewRepositoryCollection();
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public object MenuManager { get; set; }
        public void ForceInitialize() => (MainView as GridView)?.SyncColumns();
        public void BeginInit() { }
        public void EndInit() => ForceInitialize();
        protected override void Dispose(bool disposing) { (MainView as GridView)?.Unwatch(); base.Dispose(disposing); }
    }

    public class ViewRepositoryCollection : List<BaseView> { }
}

namespace DevExpress.XtraGrid.Columns
{
    public class GridColumn : Component
    {
        string _caption;
        bool _visible;
        int _visibleIndex = -1, _width = 75;
        ColumnFilterInfo _filter;
        internal ColumnView View;
        void Changed() => (View as GridView)?.SyncColumns();

        public string Name { get; set; }
        public string FieldName { get; set; }
        public string Caption { get => _caption ?? FieldName; set { _caption = value; Changed(); } }
        public bool Visible { get => _visible; set { _visible = value; Changed(); } }
        public int VisibleIndex { get => _visible ? _visibleIndex : -1; set { _visibleIndex = value; _visible = value >= 0; Changed(); } }
        public int Width { get => _width; set { _width = value; Changed(); } }
        public int MinWidth { get; set; }
        public int MaxWidth { get; set; }
        public Type UnboundDataType { get; set; }
        public RepositoryItem ColumnEdit { get; set; }
        public ColumnSortMode SortMode { get; set; }
        public FormatInfo DisplayFormat { get; } = new FormatInfo();
        public AppearanceObject AppearanceCell { get; } = new AppearanceObject();
        public ColumnOptions OptionsColumn { get; } = new ColumnOptions();
        public FilterOptions OptionsFilter { get; } = new FilterOptions();
        public ColumnFilterInfo FilterInfo { get => _filter; set { _filter = value; (View as GridView)?.ApplyView(); } }

        internal string Format(object v)
        {
            var f = DisplayFormat.FormatString;
            if (v == null) return "";
            if (string.IsNullOrEmpty(f)) return v.ToString();
            try { return f.Contains("{0") ? string.Format(f, v) : v is IFormattable x ? x.ToString(f, null) : v.ToString(); }
            catch (FormatException) { return v.ToString(); }
        }

        public class ColumnOptions { public bool AllowSize { get; set; } = true; public bool ShowCaption { get; set; } = true; }
        public class FilterOptions { public bool AllowFilter { get; set; } = true; }
    }

    public class ColumnFilterInfo
    {
        public ColumnFilterInfo(string filterString) { FilterString = filterString; }
        public string FilterString { get; }
        public CriteriaOperator FilterCriteria => string.IsNullOrEmpty(FilterString) ? null : CriteriaOperator.Parse(FilterString);
    }

    public class GridColumnSortInfo
    {
        public GridColumnSortInfo(GridColumn column, ColumnSortOrder sortOrder) { Column = column; SortOrder = sortOrder; }
        public GridColumn Column { get; }
        public ColumnSortOrder SortOrder { get; }
    }

    public class GridColumnCollection : Collection<GridColumn>
    {
        readonly ColumnView _view;
        internal GridColumnCollection(ColumnView view) { _view = view; }
        public GridColumn this[string fieldName] => this.FirstOrDefault(c => c.FieldName == fieldName || c.Name == fieldName);
        public void AddRange(GridColumn[] columns) { foreach (var c in columns) Add(c); }
        protected override void InsertItem(int index, GridColumn item)
        {
            item.View = _view;
            base.InsertItem(index, item);
            (_view as GridView)?.SyncColumns();
        }
        protected override void RemoveItem(int index) { base.RemoveItem(index); (_view as GridView)?.SyncColumns(); }
        protected override void ClearItems() { base.ClearItems(); (_view as GridView)?.SyncColumns(); }
    }
}

namespace DevExpress.XtraGrid.Views.Base
{
    public class BaseView : Component, ISupportInitialize
    {
        GridControl _grid;
        public string Name { get; set; }
        public GridControl GridControl
        {
            get => _grid;
            set { if (_grid == value) return; _grid = value; if (value != null && value.MainView == null) value.MainView = this; OnGridControlChanged(); }
        }
        protected virtual void OnGridControlChanged() { }
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class ColumnView : BaseView
    {
        public ColumnView() { Columns = new GridColumnCollection(this); }
        public GridColumnCollection Columns { get; }
    }

    public delegate void CustomColumnDataEventHandler(object sender, CustomColumnDataEventArgs e);
    public class CustomColumnDataEventArgs : EventArgs
    {
        internal CustomColumnDataEventArgs(GridColumn column, object row) { Column = column; Row = row; }
        public GridColumn Column { get; }
        public object Row { get; }
        /// <summary>
        /// Always true in this stub, which only reads unbound values; in XtraGrid it is false when
        /// the event is raised to store an edited unbound cell value.
        /// </summary>
        public bool IsGetData => true;
        public object Value { get; set; }
    }

    public enum ShowFilterPanelMode { Default, Never }
}

namespace DevExpress.XtraGrid.Views.Grid
{
    public delegate void PopupMenuShowingEventHandler(object sender, PopupMenuShowingEventArgs e);
    public class PopupMenuShowingEventArgs : EventArgs
    {
        internal PopupMenuShowingEventArgs(DXPopupMenu menu) { Menu = menu; }
        public DXPopupMenu Menu { get; }
        public bool Allow { get; set; } = true;
    }

    public class GridView : ColumnView
    {
        List<object> _all = new List<object>(), _rows = new List<object>();
        PropertyDescriptorCollection _props = PropertyDescriptorCollection.Empty;
        object _source;
        IBindingList _watched;
        CriteriaOperator _filter;
        int _lastCount;
        DataGridView Grid => GridControl?.Grid;

        public event CustomColumnDataEventHandler CustomUnboundColumnData;
        public event EventHandler RowCountChanged;
        public event PopupMenuShowingEventHandler PopupMenuShowing;

        public GridColumn AutoFillColumn { get; set; }
        public List<GridColumnSortInfo> SortInfo { get; } = new List<GridColumnSortInfo>();
        public BehaviorOptions OptionsBehavior { get; } = new BehaviorOptions();
        public CustomizationOptions OptionsCustomization { get; } = new CustomizationOptions();
        public FilterOptions OptionsFilter { get; } = new FilterOptions();
        public FindOptions OptionsFind { get; } = new FindOptions();
        public MenuOptions OptionsMenu { get; } = new MenuOptions();
        public ViewOptions OptionsView { get; } = new ViewOptions();

        public int RowCount => _rows.Count;
        public int DataRowCount => _rows.Count;
        public object GetRow(int rowHandle) => rowHandle >= 0 && rowHandle < _rows.Count ? _rows[rowHandle] : null;

        /// <summary>
        /// Column FilterInfo criteria are applied next to this value but never merged into it,
        /// whereas in XtraGrid the view's active filter includes the column filters.
        /// </summary>
        public CriteriaOperator ActiveFilterCriteria
        {
            get => _filter;
            set { _filter = value; if (!ServerRefresh()) ApplyView(); }
        }
        public string ActiveFilterString
        {
            get => ReferenceEquals(_filter, null) ? "" : _filter.ToString();
            set => ActiveFilterCriteria = string.IsNullOrWhiteSpace(value) ? null : CriteriaOperator.Parse(value);
        }

        protected override void OnGridControlChanged()
        {
            var g = Grid;
            if (g == null) return;
            g.CellValueNeeded += (s, e) => e.Value = CellValue(e.RowIndex, (GridColumn)g.Columns[e.ColumnIndex].Tag);
            g.CellPainting += (s, e) =>
            {
                if (e.RowIndex < 0 || !(e.Value is Image img)) return;
                e.PaintBackground(e.CellBounds, true);
                e.Graphics.DrawImage(img, e.CellBounds.X + (e.CellBounds.Width - img.Width) / 2, e.CellBounds.Y + (e.CellBounds.Height - img.Height) / 2, img.Width, img.Height);
                e.Handled = true;
            };
            g.ColumnHeaderMouseClick += (s, e) =>
            {
                // A click always replaces the whole sort with one column, so Shift adds no second
                // sort column here, unlike XtraGrid, where Shift-click sorts by several columns.
                if (!OptionsCustomization.AllowSort || e.Button != MouseButtons.Left) return;
                var col = (GridColumn)g.Columns[e.ColumnIndex].Tag;
                var desc = SortInfo.Count > 0 && SortInfo[0].Column == col && SortInfo[0].SortOrder == ColumnSortOrder.Ascending;
                SortInfo.Clear();
                SortInfo.Add(new GridColumnSortInfo(col, desc ? ColumnSortOrder.Descending : ColumnSortOrder.Ascending));
                if (!ServerRefresh()) ApplyView();
            };
            g.MouseUp += (s, e) =>
            {
                if (e.Button != MouseButtons.Right) return;
                // The menu starts empty wherever the click lands, so nothing shows unless a
                // handler adds items; XtraGrid fills its column header menu with its own sort and
                // grouping items.
                var menu = new DXPopupMenu();
                var args = new PopupMenuShowingEventArgs(menu);
                PopupMenuShowing?.Invoke(this, args);
                if (args.Allow && menu.Items.Count > 0) menu.ShowPopup(g, e.Location);
            };
            SyncColumns();
            Bind(GridControl.DataSource);
        }

        internal void Unwatch() { if (_watched != null) _watched.ListChanged -= OnListChanged; _watched = null; }
        internal void Bind(object source)
        {
            Unwatch();
            _source = source;
            _watched = (source is IListSource ls ? ls.GetList() : source) as IBindingList;
            if (_watched != null) _watched.ListChanged += OnListChanged;
            _props = source is VirtualServerModeSource vs ? TypeDescriptor.GetProperties(vs.RowType ?? typeof(object))
                : source is IEnumerable || source is IListSource ? ListBindingHelper.GetListItemProperties(source) : PropertyDescriptorCollection.Empty;
            if (Columns.Count == 0 && OptionsBehavior.AutoPopulateColumns && source != null) PopulateColumns();
            if (source is VirtualServerModeSource) PushServerSettings();
            Reload();
        }

        // The server-mode source filters and sorts its rows itself: it gets the view's filter and sort and loads again.
        void PushServerSettings()
        {
            var vs = (VirtualServerModeSource)_source;
            vs.Filter = _filter;
            vs.SortInfo = SortInfo.Where(s => s.Column != null).Select(s => new ServerModeOrderDescriptor(s.Column.FieldName, s.SortOrder == ColumnSortOrder.Descending)).ToArray();
        }
        bool ServerRefresh()
        {
            if (!(_source is VirtualServerModeSource vs)) return false;
            PushServerSettings();
            vs.Refresh();
            return true;
        }

        void OnListChanged(object sender, ListChangedEventArgs e)
        {
            if (e.ListChangedType == ListChangedType.ItemChanged) Grid?.Invalidate(); else Reload();
        }

        void Reload()
        {
            var src = _source is IListSource ls ? ls.GetList() : _source;
            _all = src is IEnumerable en && !(src is string) ? en.Cast<object>().ToList() : new List<object>();
            if (_props.Count == 0 && _all.Count > 0) _props = TypeDescriptor.GetProperties(_all[0]);
            ApplyView();
        }

        internal void ApplyView()
        {
            IEnumerable<object> rows = _all;
            if (!(_source is VirtualServerModeSource))
            {
                var filters = Columns.Select(c => c.FilterInfo?.FilterCriteria).Append(_filter).Where(f => !ReferenceEquals(f, null)).ToList();
                if (filters.Count > 0)
                {
                    var ev = new ExpressionEvaluator(_props, new GroupOperator(GroupOperatorType.And, filters));
                    rows = rows.Where(ev.Fit);
                }
                IOrderedEnumerable<object> sorted = null;
                foreach (var s in SortInfo.Where(s => s.Column != null))
                {
                    Func<object, object> key = r => SortValue(r, s.Column);
                    var desc = s.SortOrder == ColumnSortOrder.Descending;
                    sorted = sorted == null ? (desc ? rows.OrderByDescending(key, ValueComparer.Instance) : rows.OrderBy(key, ValueComparer.Instance))
                        : (desc ? sorted.ThenByDescending(key, ValueComparer.Instance) : sorted.ThenBy(key, ValueComparer.Instance));
                }
                rows = (IEnumerable<object>)sorted ?? rows;
            }
            try { _rows = rows.ToList(); }
            catch (InvalidOperationException) { _rows = new List<object>(); }
            var g = Grid;
            if (g != null)
            {
                if (g.RowCount != _rows.Count && g.ColumnCount > 0) g.RowCount = _rows.Count;
                g.Invalidate();
            }
            if (_lastCount != _rows.Count) { _lastCount = _rows.Count; RowCountChanged?.Invoke(this, EventArgs.Empty); }
        }

        object SortValue(object row, GridColumn c) => c.SortMode == ColumnSortMode.DisplayText ? c.Format(Value(row, c)) : Value(row, c);

        object Value(object row, GridColumn col)
        {
            var p = string.IsNullOrEmpty(col.FieldName) ? null : _props.Find(col.FieldName, true);
            if (p != null && col.UnboundDataType == null) return p.GetValue(row);
            var e = new CustomColumnDataEventArgs(col, row);
            CustomUnboundColumnData?.Invoke(this, e);
            return e.Value;
        }

        object CellValue(int rowIndex, GridColumn col)
        {
            if (rowIndex < 0 || rowIndex >= _rows.Count) return null;
            var v = Value(_rows[rowIndex], col);
            return v is Image ? v : col.Format(v);
        }

        internal void SyncColumns()
        {
            var g = Grid;
            if (g == null) return;
            g.Columns.Clear();
            foreach (var c in Columns.Where(c => c.Visible).OrderBy(c => c.VisibleIndex < 0 ? int.MaxValue : c.VisibleIndex))
                g.Columns.Add(new DataGridViewTextBoxColumn
                {
                    HeaderText = c.OptionsColumn.ShowCaption ? c.Caption : "", Tag = c, SortMode = DataGridViewColumnSortMode.Programmatic, Width = c.Width,
                    MinimumWidth = Math.Max(2, c.MinWidth), Resizable = c.OptionsColumn.AllowSize ? DataGridViewTriState.True : DataGridViewTriState.False,
                    AutoSizeMode = OptionsView.ColumnAutoWidth && c.MaxWidth == 0 ? DataGridViewAutoSizeColumnMode.Fill : DataGridViewAutoSizeColumnMode.NotSet
                });
            if (g.ColumnCount > 0) g.RowCount = _rows.Count;
        }

        public void PopulateColumns()
        {
            Columns.Clear();
            foreach (PropertyDescriptor p in _props)
                Columns.Add(new GridColumn { FieldName = p.Name, Caption = p.DisplayName, Name = "col" + p.Name, Visible = p.IsBrowsable });
        }

        public void BestFitColumns()
        {
            var g = Grid;
            if (g == null) return;
            foreach (DataGridViewColumn c in g.Columns) if (c.AutoSizeMode != DataGridViewAutoSizeColumnMode.Fill) c.Width = Math.Max(c.GetPreferredWidth(DataGridViewAutoSizeColumnMode.DisplayedCells, true), 20);
        }

        /// <summary>
        /// The row is always scrolled to the top, even when it is already on screen, while XtraGrid
        /// scrolls only when the row is out of view.
        /// </summary>
        public void MakeRowVisible(int rowHandle)
        {
            var g = Grid;
            if (g != null && rowHandle >= 0 && rowHandle < g.RowCount && g.ColumnCount > 0)
                try { g.FirstDisplayedScrollingRowIndex = rowHandle; } catch (InvalidOperationException) { }
        }

        List<GridColumn> VisibleColumns => Columns.Where(c => c.Visible).OrderBy(c => c.VisibleIndex < 0 ? int.MaxValue : c.VisibleIndex).ToList();
        IList<string> Head => VisibleColumns.Select(c => c.Caption).ToList();
        IList<object[]> Table(IEnumerable<int> rows, bool text)
        {
            var cols = VisibleColumns;
            return rows.Select(i => cols.Select(c => { var v = Value(_rows[i], c); return text ? c.Format(v) : v is Image ? null : v; }).ToArray()).ToList();
        }
        IEnumerable<int> AllRows => Enumerable.Range(0, _rows.Count);

        public void CopyToClipboard()
        {
            var g = Grid;
            var sel = g == null ? new List<int>() : g.SelectedCells.Cast<DataGridViewCell>().Select(c => c.RowIndex).Concat(g.SelectedRows.Cast<DataGridViewRow>().Select(r => r.Index)).Distinct().OrderBy(i => i).ToList();
            if (sel.Count == 0) sel = AllRows.ToList();
            Clipboard.SetText(TableExport.Delimited(Head, Table(sel, true), '\t'));
        }
        public void ExportToCsv(string filePath) => File.WriteAllText(filePath, TableExport.Delimited(Head, Table(AllRows, true), ','));
        public void ExportToHtml(string filePath) => File.WriteAllText(filePath, TableExport.Html(Head, Table(AllRows, true)));
        public void ExportToXlsx(string filePath, DevExpress.XtraPrinting.XlsxExportOptionsEx options) =>
            TableExport.Xlsx(filePath, options?.SheetName, Head, ViewHelper.Customize(options, VisibleColumns.Select(c => c.FieldName).ToList(), Table(AllRows, false)));
        public void ShowPrintPreview() => TableExport.PrintPreview(Name, Head, Table(AllRows, true));

        public class BehaviorOptions
        {
            public bool Editable { get; set; } = true;
            public bool ReadOnly { get; set; }
            public bool AutoPopulateColumns { get; set; } = true;
            public DefaultBoolean AllowSortAnimation { get; set; }
        }
        public class CustomizationOptions
        {
            public bool AllowColumnMoving { get; set; } = true;
            public bool AllowFilter { get; set; } = true;
            public bool AllowGroup { get; set; } = true;
            public bool AllowSort { get; set; } = true;
        }
        public class FilterOptions
        {
            public bool AllowFilterEditor { get; set; } = true;
            public bool ShowAllTableValuesInFilterPopup { get; set; }
            public bool UseNewCustomFilterDialog { get; set; }
        }
        /// <summary>
        /// The find panel is never shown in this stub, whatever AlwaysVisible says; XtraGrid shows
        /// it above the rows when AlwaysVisible is true.
        /// </summary>
        public class FindOptions
        {
            public bool AlwaysVisible { get; set; }
            public DevExpress.XtraEditors.FindMode FindMode { get; set; }
            public bool ShowCloseButton { get; set; } = true;
        }
        public class MenuOptions { public bool EnableColumnMenu { get; set; } = true; }
        /// <summary>
        /// The stub has no grouping or auto filter row, so ShowGroupPanel and ShowAutoFilterRow are
        /// only stored; XtraGrid shows a group panel by default and an auto filter row when that
        /// flag is set.
        /// </summary>
        public class ViewOptions
        {
            public bool ColumnAutoWidth { get; set; } = true;
            public bool ShowAutoFilterRow { get; set; }
            public ShowFilterPanelMode ShowFilterPanelMode { get; set; }
            public bool ShowGroupPanel { get; set; } = true;
        }
    }
}
