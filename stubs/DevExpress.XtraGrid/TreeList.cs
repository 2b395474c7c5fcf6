// Stand-in for DevExpress XtraTreeList (TreeList, TreeListColumn, TreeListNode): a painted tree grid with bound
// (list + child list field), virtual (IVirtualTreeListData) and unbound nodes, focus, hit info, drag start and popup menu.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils.Menu;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraTreeList.Columns;
using DevExpress.XtraTreeList.Menu;
using DevExpress.XtraTreeList.Nodes;

namespace DevExpress.XtraTreeList.Menu
{
    public enum TreeListMenuType { User, Column, Node, Footer, Summary }
}

namespace DevExpress.XtraTreeList.Nodes
{
    public class TreeListNode
    {
        internal TreeListNode(TreeList tree, TreeListNode parent, int id) { TreeList = tree; ParentNode = parent; Id = id; Nodes = new TreeListNodes(); }
        internal object Row;
        internal object[] Values;
        public TreeList TreeList { get; }
        public TreeListNode ParentNode { get; internal set; }
        public int Id { get; }
        public TreeListNodes Nodes { get; }
        public int Level => ParentNode == null ? 0 : ParentNode.Level + 1;
        public TreeListNode FirstNode => Nodes.FirstOrDefault();
        /// <summary>
        /// Read-only here and true only when child nodes exist; in XtraTreeList it can also be set,
        /// so an expand button shows before children are loaded.
        /// </summary>
        public bool HasChildren => Nodes.Count > 0;
        /// <summary>
        /// Setting this only flips the flag and does not rebuild the visible rows until a later
        /// layout pass, while in XtraTreeList the node expands or collapses at once.
        /// </summary>
        public bool Expanded { get; set; }
        public object Tag { get; set; }
        public int ImageIndex { get; set; } = -1;
        public int SelectImageIndex { get; set; } = -1;
        public object GetValue(object column) => TreeList.GetNodeValue(this, column as TreeListColumn ?? TreeList.Columns[column as string] ?? (column is int i ? TreeList.Columns[i] : null));
        public void ExpandAll() { Expanded = true; foreach (var n in Nodes) n.ExpandAll(); TreeList.LayoutChanged(); }
    }

    public class TreeListNodes : List<TreeListNode> { }
}

namespace DevExpress.XtraTreeList.Columns
{
    public class TreeListColumn : Component
    {
        internal TreeList Tree;
        int _visibleIndex = -1, _width = 75;
        bool _visible;
        void Changed() => Tree?.LayoutChanged();
        public string Name { get; set; }
        public string FieldName { get; set; }
        public string Caption { get; set; }
        public bool Visible { get => _visible; set { _visible = value; Changed(); } }
        public int VisibleIndex { get => _visible ? _visibleIndex : -1; set { _visibleIndex = value; _visible = value >= 0; Changed(); } }
        public int Width { get => _width; set { _width = value; Changed(); } }
        public int MinWidth { get; set; }
        public int MaxWidth { get; set; }
        public Type UnboundDataType { get; set; }
        public RepositoryItem ColumnEdit { get; set; }
        public DevExpress.XtraGrid.ColumnSortMode SortMode { get; set; }
        /// <summary>
        /// Setting this does not reorder nodes already shown; nodes are sorted only while being
        /// filled from the data source, by the first sorted column alone, and nodes from AppendNode
        /// are never sorted. XtraTreeList re-sorts as soon as the sort order changes.
        /// </summary>
        public SortOrder SortOrder { get; set; }
        public ImageOptionsInfo ImageOptions { get; } = new ImageOptionsInfo();
        public ColumnOptions OptionsColumn { get; } = new ColumnOptions();
        public FilterOptions OptionsFilter { get; } = new FilterOptions();
        public override string ToString() => Caption ?? FieldName;

        public class ImageOptionsInfo
        {
            public StringAlignment Alignment { get; set; }
            public Image Image { get; set; }
            public DevExpress.Utils.Svg.SvgImage SvgImage { get; set; }
            public Size SvgImageSize { get; set; }
        }
        public class ColumnOptions
        {
            public bool AllowEdit { get; set; } = true;
            public bool AllowSize { get; set; } = true;
            /// <summary>
            /// Clicking a header never sorts in this stub, so AllowSort has no effect; XtraTreeList
            /// sorts by a column when its header is clicked and this is true.
            /// </summary>
            public bool AllowSort { get; set; } = true;
            public bool FixedWidth { get; set; }
        }
        public class FilterOptions { public bool AllowFilter { get; set; } = true; }
    }

    public class TreeListColumnCollection : Collection<TreeListColumn>
    {
        readonly TreeList _tree;
        internal TreeListColumnCollection(TreeList tree) { _tree = tree; }
        public TreeListColumn this[string fieldName] => fieldName == null ? null : this.FirstOrDefault(c => c.FieldName == fieldName || c.Name == fieldName);
        public TreeListColumn Add() { var c = new TreeListColumn(); Add(c); return c; }
        public void AddRange(TreeListColumn[] columns) { foreach (var c in columns) Add(c); }
        protected override void InsertItem(int index, TreeListColumn item) { item.Tree = _tree; base.InsertItem(index, item); _tree.LayoutChanged(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); _tree.LayoutChanged(); }
        protected override void ClearItems() { base.ClearItems(); _tree.LayoutChanged(); }
    }
}

namespace DevExpress.XtraTreeList
{
    public enum TreeListViewStyle { Default, TreeList, TreeView }
    public enum DragNodesMode { None, Single, Multiple }
    public enum DrawFocusRectStyle { None, CellFocus, RowFocus, RowFullFocus }

    public class NodeEventArgs : EventArgs { public NodeEventArgs(TreeListNode node) { Node = node; } public TreeListNode Node { get; } }
    public delegate void NodeEventHandler(object sender, NodeEventArgs e);
    public class FocusedNodeChangedEventArgs : NodeEventArgs
    {
        public FocusedNodeChangedEventArgs(TreeListNode oldNode, TreeListNode node) : base(node) { OldNode = oldNode; }
        public TreeListNode OldNode { get; }
    }
    public delegate void FocusedNodeChangedEventHandler(object sender, FocusedNodeChangedEventArgs e);
    public class CustomColumnDataEventArgs : EventArgs
    {
        internal CustomColumnDataEventArgs(TreeListColumn column, TreeListNode node) { Column = column; Node = node; }
        public TreeListColumn Column { get; }
        public TreeListNode Node { get; }
        public object Row => Node.Row;
        /// <summary>
        /// Always true here because the stub never stores edited values; in XtraTreeList it is
        /// false when the event is raised to save an edited unbound cell.
        /// </summary>
        public bool IsGetData => true;
        public object Value { get; set; }
    }
    public delegate void CustomColumnDataEventHandler(object sender, CustomColumnDataEventArgs e);
    public class CustomDrawColumnHeaderEventArgs : EventArgs
    {
        internal CustomDrawColumnHeaderEventArgs(Graphics g, Rectangle bounds, TreeListColumn column) { Graphics = g; Bounds = bounds; Column = column; Caption = column?.Caption; }
        public Graphics Graphics { get; }
        public Rectangle Bounds { get; }
        public TreeListColumn Column { get; }
        public string Caption { get; set; }
        public bool Handled { get; set; }
    }
    public delegate void CustomDrawColumnHeaderEventHandler(object sender, CustomDrawColumnHeaderEventArgs e);
    public class DragObjectStartEventArgs : EventArgs
    {
        internal DragObjectStartEventArgs(object dragObject) { DragObject = dragObject; }
        public object DragObject { get; }
        public bool Allow { get; set; } = true;
    }
    public delegate void DragObjectStartEventHandler(object sender, DragObjectStartEventArgs e);
    public class TreeListHitInfo
    {
        public TreeListNode Node { get; internal set; }
        public TreeListColumn Column { get; internal set; }
        public bool InExpandButton { get; internal set; }
        public bool InColumnPanel { get; internal set; }
        public bool InRow => Node != null;
    }
    public class PopupMenuShowingEventArgs : EventArgs
    {
        internal PopupMenuShowingEventArgs(DXPopupMenu menu, TreeListMenuType type, TreeListHitInfo hitInfo) { Menu = menu; MenuType = type; HitInfo = hitInfo; }
        public DXPopupMenu Menu { get; }
        public TreeListMenuType MenuType { get; }
        public TreeListHitInfo HitInfo { get; }
        public bool Allow { get; set; } = true;
    }
    public delegate void PopupMenuShowingEventHandler(object sender, PopupMenuShowingEventArgs e);

    public class VirtualTreeGetChildNodesInfo
    {
        public VirtualTreeGetChildNodesInfo(object node) { Node = node; }
        public object Node { get; }
        public IList Children { get; set; }
    }
    public class VirtualTreeGetCellValueInfo
    {
        public VirtualTreeGetCellValueInfo(object node, TreeListColumn column) { Node = node; Column = column; }
        public object Node { get; }
        public TreeListColumn Column { get; }
        public object Value { get; set; }
    }
    public class VirtualTreeSetCellValueInfo
    {
        public VirtualTreeSetCellValueInfo(object node, TreeListColumn column, object oldCellData, object newCellData) { Node = node; Column = column; OldCellData = oldCellData; NewCellData = newCellData; }
        public object Node { get; }
        public TreeListColumn Column { get; }
        public object OldCellData { get; }
        public object NewCellData { get; }
        public bool Cancel { get; set; }
    }

    public class TreeList : Control, ISupportInitialize
    {
        public interface IVirtualTreeListData
        {
            void VirtualTreeGetChildNodes(VirtualTreeGetChildNodesInfo info);
            void VirtualTreeGetCellValue(VirtualTreeGetCellValueInfo info);
            /// <summary>
            /// Never called by this stub, which edits no cells; XtraTreeList calls it to store a
            /// value the user edited.
            /// </summary>
            void VirtualTreeSetCellValue(VirtualTreeSetCellValueInfo info);
        }

        readonly TreeListNode _root;
        readonly Dictionary<int, TreeListNode> _byId = new Dictionary<int, TreeListNode>();
        readonly List<IBindingList> _watched = new List<IBindingList>();
        readonly VScrollBar _scroll = new VScrollBar { Dock = DockStyle.Right, Visible = false };
        List<TreeListNode> _visible = new List<TreeListNode>();
        object _dataSource;
        TreeListNode _focused;
        int _nextId, _updating;
        bool _dirty;
        Point _downAt;
        TreeListNode _downNode;

        public TreeList()
        {
            _root = new TreeListNode(this, null, -1);
            Columns = new TreeListColumnCollection(this);
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.Selectable, true);
            BackColor = SystemColors.Window;
            Controls.Add(_scroll);
            _scroll.ValueChanged += (s, e) => Invalidate();
        }

        public event FocusedNodeChangedEventHandler FocusedNodeChanged;
        public event NodeEventHandler AfterFocusNode;
        public event CustomColumnDataEventHandler CustomUnboundColumnData;
        public event CustomDrawColumnHeaderEventHandler CustomDrawColumnHeader;
        public event DragObjectStartEventHandler DragObjectStart;
        public event PopupMenuShowingEventHandler PopupMenuShowing;

        public TreeListColumnCollection Columns { get; }
        public TreeListNodes Nodes => _root.Nodes;
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public string ChildListFieldName { get; set; } = "";
        public string ImageIndexFieldName { get; set; } = "ImageIndex";
        public object SelectImageList { get; set; }
        public object ColumnsImageList { get; set; }
        public object ToolTipController { get; set; }
        public object MenuManager { get; set; }
        public DevExpress.XtraEditors.Controls.BorderStyles BorderStyle { get; set; }
        public TreeListViewStyle ViewStyle { get; set; } = TreeListViewStyle.TreeList;
        public int RowHeight { get; set; } = 20;
        public AppearanceInfo Appearance { get; } = new AppearanceInfo();
        public BehaviorOptions OptionsBehavior { get; } = new BehaviorOptions();
        public CustomizationOptions OptionsCustomization { get; } = new CustomizationOptions();
        public DragOptions OptionsDragAndDrop { get; } = new DragOptions();
        public MenuOptions OptionsMenu { get; } = new MenuOptions();
        public NavigationOptions OptionsNavigation { get; } = new NavigationOptions();
        public PrintOptions OptionsPrint { get; } = new PrintOptions();
        public SelectionOptions OptionsSelection { get; } = new SelectionOptions();
        public ViewOptions OptionsView { get; } = new ViewOptions();

        public object DataSource { get => _dataSource; set { _dataSource = value; Rebuild(); } }

        public TreeListNode FocusedNode
        {
            get => _focused;
            set
            {
                if (value == _focused) return;
                var old = _focused;
                _focused = value;
                if (value != null) MakeNodeVisible(value); else Invalidate();
                FocusedNodeChanged?.Invoke(this, new FocusedNodeChangedEventArgs(old, value));
                AfterFocusNode?.Invoke(this, new NodeEventArgs(value));
            }
        }

        public void BeginInit() { }
        public void EndInit() => LayoutChanged();
        public void BeginUpdate() => _updating++;
        public void EndUpdate() { if (--_updating <= 0) { _updating = 0; if (_dirty) Rebuild(); else LayoutChanged(); } }
        public void BeginUnboundLoad() => BeginUpdate();
        public void EndUnboundLoad() => EndUpdate();
        public void ForceInitialize() { if (_dirty) Rebuild(true); }
        public void ExpandAll() => _root.ExpandAll();

        public void ClearNodes()
        {
            Nodes.Clear();
            _byId.Clear();
            FocusedNode = null;
            LayoutChanged();
        }

        public TreeListNode AppendNode(object nodeData, TreeListNode parentNode)
        {
            var n = NewNode(parentNode ?? _root, null);
            n.Values = nodeData as object[] ?? new[] { nodeData };
            (parentNode ?? _root).Nodes.Add(n);
            LayoutChanged();
            return n;
        }

        public object GetRow(int nodeId) => _byId.TryGetValue(nodeId, out var n) ? n.Row : null;
        public TreeListNode FindNode(Predicate<TreeListNode> match) => AllNodes().FirstOrDefault(n => match(n));
        public List<TreeListNode> FindNodes(Predicate<TreeListNode> match) => AllNodes().Where(n => match(n)).ToList();
        IEnumerable<TreeListNode> AllNodes(TreeListNode from = null)
        {
            foreach (var n in (from ?? _root).Nodes)
            {
                yield return n;
                foreach (var c in AllNodes(n)) yield return c;
            }
        }

        TreeListNode NewNode(TreeListNode parent, object row)
        {
            var n = new TreeListNode(this, parent == _root ? null : parent, _nextId++) { Row = row };
            _byId[n.Id] = n;
            return n;
        }

        // Builds the nodes again from the data source, keeping the node (and its id and expansion) of every row that stays.
        void Rebuild(bool force = false)
        {
            if (_updating > 0 && !force) { _dirty = true; return; }
            _dirty = false;
            foreach (var l in _watched) l.ListChanged -= OnListChanged;
            _watched.Clear();
            if (_dataSource == null && _byId.Values.All(n => n.Row == null)) { LayoutChanged(); return; }
            var old = _byId.Values.Where(n => n.Row != null).GroupBy(n => n.Row, ReferenceComparer.Instance).ToDictionary(g => g.Key, g => g.ToList(), ReferenceComparer.Instance);
            _byId.Clear();
            Nodes.Clear();
            var src = _dataSource is IListSource ls ? ls.GetList() : _dataSource;
            if (src is IVirtualTreeListData v) Fill(_root, ChildRows(v, null), old, 0);
            else if (src is IEnumerable e && !(src is string)) Fill(_root, e, old, 0);
            var focused = _focused;
            if (focused != null && !_byId.ContainsKey(focused.Id)) FocusedNode = null;
            LayoutChanged();
        }

        void Fill(TreeListNode parent, IEnumerable rows, Dictionary<object, List<TreeListNode>> old, int depth)
        {
            if (rows is IBindingList bl) { bl.ListChanged += OnListChanged; _watched.Add(bl); }
            if (rows == null || depth > 100) return;
            foreach (var row in rows)
            {
                TreeListNode n;
                if (row != null && old.TryGetValue(row, out var reuse) && reuse.Count > 0)
                {
                    n = reuse[0];
                    reuse.RemoveAt(0);
                    n.Nodes.Clear();
                    n.ParentNode = parent == _root ? null : parent;
                    _byId[n.Id] = n;
                }
                else n = NewNode(parent, row);
                parent.Nodes.Add(n);
                Fill(n, ChildRows(row, n), old, depth + 1);
            }
            SortNodes(parent.Nodes);
        }

        IEnumerable ChildRows(object row, TreeListNode node)
        {
            if (row is IVirtualTreeListData v)
            {
                var info = new VirtualTreeGetChildNodesInfo(row);
                v.VirtualTreeGetChildNodes(info);
                return info.Children;
            }
            if (node == null || string.IsNullOrEmpty(ChildListFieldName) || row == null) return null;
            return TypeDescriptor.GetProperties(row).Find(ChildListFieldName, true)?.GetValue(row) as IEnumerable;
        }

        void SortNodes(TreeListNodes nodes)
        {
            var col = Columns.FirstOrDefault(c => c.SortOrder != SortOrder.None);
            if (col == null || nodes.Count < 2) return;
            var sorted = nodes.OrderBy(n => GetNodeValue(n, col), DevExpress.XtraGrid.ValueComparer.Instance).ToList();
            if (col.SortOrder == SortOrder.Descending) sorted.Reverse();
            nodes.Clear();
            nodes.AddRange(sorted);
        }

        void OnListChanged(object sender, ListChangedEventArgs e)
        {
            if (e.ListChangedType == ListChangedType.ItemChanged) Invalidate(); else Rebuild();
        }

        internal object GetNodeValue(TreeListNode node, TreeListColumn col)
        {
            if (node == null || col == null) return null;
            if (node.Values != null)
            {
                var i = Columns.IndexOf(col);
                return i >= 0 && i < node.Values.Length ? node.Values[i] : null;
            }
            var row = node.Row;
            if (row is IVirtualTreeListData v)
            {
                var info = new VirtualTreeGetCellValueInfo(row, col);
                v.VirtualTreeGetCellValue(info);
                return info.Value;
            }
            var p = row == null || string.IsNullOrEmpty(col.FieldName) ? null : TypeDescriptor.GetProperties(row).Find(col.FieldName, true);
            if (p != null && col.UnboundDataType == null) return p.GetValue(row);
            var e = new CustomColumnDataEventArgs(col, node);
            CustomUnboundColumnData?.Invoke(this, e);
            return e.Value;
        }

        int NodeImage(TreeListNode n)
        {
            if (n.Row == null || string.IsNullOrEmpty(ImageIndexFieldName)) return n == _focused && n.SelectImageIndex >= 0 ? n.SelectImageIndex : n.ImageIndex;
            var v = TypeDescriptor.GetProperties(n.Row).Find(ImageIndexFieldName, true)?.GetValue(n.Row);
            return v is int i ? i : n.ImageIndex;
        }

        Image ImageAt(int i)
        {
            if (i < 0) return null;
            if (SelectImageList is ImageList il) return i < il.Images.Count ? il.Images[i] : null;
            if (SelectImageList is DevExpress.Utils.ImageCollection ic) return i < ic.Images.Count ? ic.Images[i] : null;
            return null;
        }

        // ---- layout and painting ----
        bool ShowHeader => ViewStyle != TreeListViewStyle.TreeView;
        int HeaderHeight => ShowHeader ? RowHeight : 0;
        int Rows => Math.Max(1, (ClientSize.Height - HeaderHeight) / RowHeight);
        int ContentWidth => ClientSize.Width - (_scroll.Visible ? _scroll.Width : 0);

        List<(TreeListColumn col, int x, int w)> ColumnBounds()
        {
            var cols = Columns.Where(c => c.Visible).OrderBy(c => c.VisibleIndex).ToList();
            var res = new List<(TreeListColumn, int, int)>();
            int rest = ContentWidth - cols.Skip(1).Sum(c => c.Width), x = 0;
            for (int i = 0; i < cols.Count; i++)
            {
                int w = i == 0 ? Math.Max(rest, 20) : cols[i].Width;
                res.Add((cols[i], x, w));
                x += w;
            }
            return res;
        }

        internal void LayoutChanged()
        {
            if (_updating > 0) return;
            _visible = new List<TreeListNode>();
            void Add(TreeListNodes ns) { foreach (var n in ns) { _visible.Add(n); if (n.Expanded) Add(n.Nodes); } }
            Add(Nodes);
            int max = Math.Max(0, _visible.Count - Rows);
            _scroll.Visible = max > 0;
            _scroll.Maximum = max + Math.Max(1, Rows) - 1;
            _scroll.LargeChange = Math.Max(1, Rows);
            if (_scroll.Value > max) _scroll.Value = max;
            Invalidate();
        }

        protected override void OnResize(EventArgs e) { base.OnResize(e); LayoutChanged(); }
        protected override void Dispose(bool disposing)
        {
            foreach (var l in _watched) l.ListChanged -= OnListChanged;
            _watched.Clear();
            base.Dispose(disposing);
        }

        public void MakeNodeVisible(TreeListNode node)
        {
            if (node == null) return;
            for (var p = node.ParentNode; p != null; p = p.ParentNode) p.Expanded = true;
            LayoutChanged();
            int i = _visible.IndexOf(node);
            if (i >= 0 && (i < _scroll.Value || i >= _scroll.Value + Rows)) _scroll.Value = Math.Max(0, Math.Min(i, _scroll.Maximum - _scroll.LargeChange + 1));
        }

        public TreeListHitInfo CalcHitInfo(Point pt)
        {
            var hi = new TreeListHitInfo();
            if (pt.Y < HeaderHeight) hi.InColumnPanel = true;
            else
            {
                int i = (pt.Y - HeaderHeight) / RowHeight + _scroll.Value;
                if (pt.Y >= 0 && i < _visible.Count && pt.X < ContentWidth) hi.Node = _visible[i];
            }
            foreach (var (col, x, w) in ColumnBounds()) if (pt.X >= x && pt.X < x + w) hi.Column = col;
            if (hi.Node != null) { int gx = hi.Node.Level * 16; hi.InExpandButton = hi.Node.HasChildren && pt.X >= gx && pt.X < gx + 16; }
            return hi;
        }

        public void BestFitColumns() => BestFitColumns(false);
        /// <summary>
        /// applyAutoWidth is ignored here; in XtraTreeList it makes the fitted columns then stretch
        /// to fill the control's width.
        /// </summary>
        public void BestFitColumns(bool applyAutoWidth)
        {
            using (var g = CreateGraphics())
                foreach (var c in Columns.Where(c => c.Visible && !c.OptionsColumn.FixedWidth))
                    c.Width = Math.Max(c.MinWidth, (int)AllNodes().Select(n => g.MeasureString(Text(GetNodeValue(n, c)), Font).Width + n.Level * 16 + 40)
                        .DefaultIfEmpty(0).Append(g.MeasureString(c.Caption ?? "", Font).Width + 10).Max());
        }

        static string Text(object v) => v is Image ? "" : v?.ToString() ?? "";

        protected override void OnPaint(PaintEventArgs e)
        {
            var g = e.Graphics;
            g.Clear(BackColor);
            var cols = ColumnBounds();
            if (ShowHeader)
                foreach (var (col, x, w) in cols)
                {
                    var r = new Rectangle(x, 0, w, HeaderHeight);
                    var a = new CustomDrawColumnHeaderEventArgs(g, r, col);
                    CustomDrawColumnHeader?.Invoke(this, a);
                    if (a.Handled) continue;
                    ControlPaint.DrawButton(g, r, ButtonState.Flat);
                    TextRenderer.DrawText(g, a.Caption, Font, r, ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
                }
            for (int i = _scroll.Value, y = HeaderHeight; i < _visible.Count && y < ClientSize.Height; i++, y += RowHeight)
            {
                var n = _visible[i];
                bool focus = n == _focused;
                var fore = focus ? (Appearance.FocusedCell.ForeColor.IsEmpty ? SystemColors.HighlightText : Appearance.FocusedCell.ForeColor) : ForeColor;
                if (focus) using (var b = new SolidBrush(Appearance.FocusedCell.BackColor.IsEmpty ? SystemColors.Highlight : Appearance.FocusedCell.BackColor)) g.FillRectangle(b, 0, y, ContentWidth, RowHeight);
                for (int c = 0; c < cols.Count; c++)
                {
                    var (col, x, w) = cols[c];
                    var r = new Rectangle(x, y, w, RowHeight);
                    if (c == 0)
                    {
                        int gx = x + n.Level * 16;
                        if (n.HasChildren)
                        {
                            var box = new Rectangle(gx + 4, y + RowHeight / 2 - 4, 8, 8);
                            g.DrawRectangle(SystemPens.GrayText, box);
                            g.DrawLine(SystemPens.ControlText, box.Left + 2, box.Top + 4, box.Right - 2, box.Top + 4);
                            if (!n.Expanded) g.DrawLine(SystemPens.ControlText, box.Left + 4, box.Top + 2, box.Left + 4, box.Bottom - 2);
                        }
                        gx += 16;
                        var img = ImageAt(NodeImage(n));
                        if (img != null)
                        {
                            int s = Math.Min(img.Height, RowHeight - 2), iw = img.Width * s / Math.Max(1, img.Height);
                            g.DrawImage(img, gx, y + (RowHeight - s) / 2, iw, s);
                            gx += iw + 2;
                        }
                        r = new Rectangle(gx, y, Math.Max(0, x + w - gx), RowHeight);
                    }
                    DrawCell(g, r, col, GetNodeValue(n, col), fore);
                }
                if (OptionsView.ShowHorzLines && ViewStyle != TreeListViewStyle.TreeView) g.DrawLine(SystemPens.ControlLight, 0, y + RowHeight - 1, ContentWidth, y + RowHeight - 1);
            }
        }

        void DrawCell(Graphics g, Rectangle r, TreeListColumn col, object v, Color fore)
        {
            if (col.ColumnEdit is RepositoryItemButtonEdit be && !(be is RepositoryItemColorPickEdit))
            {
                var b = new Rectangle(r.Right - Math.Min(r.Width, RowHeight) + 1, r.Y + 1, Math.Min(r.Width, RowHeight) - 2, r.Height - 2);
                var btn = be.Buttons.FirstOrDefault();
                ControlPaint.DrawButton(g, b, ButtonState.Normal);
                if (btn?.ImageOptions.Image is Image bi) g.DrawImage(bi, b.X + (b.Width - bi.Width) / 2, b.Y + (b.Height - bi.Height) / 2, bi.Width, bi.Height);
                else TextRenderer.DrawText(g, string.IsNullOrEmpty(btn?.Caption) ? "…" : btn.Caption, Font, b, SystemColors.ControlText, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
            }
            else if (v is Image img) g.DrawImage(img, r.X + (r.Width - img.Width) / 2, r.Y + (r.Height - img.Height) / 2, img.Width, img.Height);
            else if (v is Color c && !c.IsEmpty) using (var b = new SolidBrush(c)) { var s = new Rectangle(r.X + 4, r.Y + 4, Math.Max(0, r.Width - 8), r.Height - 8); g.FillRectangle(b, s); g.DrawRectangle(SystemPens.ControlDark, s); }
            else if (v is bool on) ControlPaint.DrawCheckBox(g, new Rectangle(r.X + (r.Width - 13) / 2, r.Y + (r.Height - 13) / 2, 13, 13), on ? ButtonState.Checked | ButtonState.Flat : ButtonState.Flat);
            else TextRenderer.DrawText(g, Text(v), Font, r, fore, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix);
        }

        // ---- input ----
        protected override bool IsInputKey(Keys keyData) => (keyData & Keys.KeyCode) is Keys.Up or Keys.Down or Keys.Left or Keys.Right || base.IsInputKey(keyData);

        /// <summary>
        /// Only the four arrow keys move focus or expand nodes here; XtraTreeList also handles keys
        /// such as Home, End, Page Up and Page Down.
        /// </summary>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            int i = _focused == null ? -1 : _visible.IndexOf(_focused);
            switch (e.KeyCode)
            {
                case Keys.Up when i > 0: FocusedNode = _visible[i - 1]; break;
                case Keys.Down when i < _visible.Count - 1: FocusedNode = _visible[i + 1]; break;
                case Keys.Right when _focused != null && _focused.HasChildren: _focused.Expanded = true; LayoutChanged(); break;
                case Keys.Left when _focused != null:
                    if (_focused.Expanded) { _focused.Expanded = false; LayoutChanged(); } else if (_focused.ParentNode != null) FocusedNode = _focused.ParentNode;
                    break;
            }
            base.OnKeyDown(e);
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            if (_scroll.Visible) _scroll.Value = Math.Max(0, Math.Min(_scroll.Maximum - _scroll.LargeChange + 1, _scroll.Value - Math.Sign(e.Delta) * 3));
            base.OnMouseWheel(e);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            Focus();
            var hi = CalcHitInfo(e.Location);
            _downAt = e.Location;
            _downNode = e.Button == MouseButtons.Left ? hi.Node : null;
            if (hi.InExpandButton && e.Button == MouseButtons.Left) { hi.Node.Expanded = !hi.Node.Expanded; LayoutChanged(); _downNode = null; }
            else if (hi.Node != null && (e.Button == MouseButtons.Left || OptionsSelection.SelectNodesOnRightClick)) FocusedNode = hi.Node;
            // Any left click on a cell of a button-edit column raises that editor's first button
            // click, without opening an editor; in XtraTreeList the click is raised only when the
            // button itself is pressed inside an open editor.
            if (hi.Node != null && e.Button == MouseButtons.Left && hi.Column?.ColumnEdit is RepositoryItemButtonEdit be) DevExpress.XtraGrid.ViewHelper.ClickButton(be, this);
            base.OnMouseDown(e);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            if (_downNode != null && e.Button == MouseButtons.Left && OptionsDragAndDrop.DragNodesMode != DragNodesMode.None
                && (Math.Abs(e.X - _downAt.X) > SystemInformation.DragSize.Width || Math.Abs(e.Y - _downAt.Y) > SystemInformation.DragSize.Height))
            {
                var node = _downNode;
                _downNode = null;
                var a = new DragObjectStartEventArgs(node);
                DragObjectStart?.Invoke(this, a);
                // Only the start of the drag is handled; the tree never accepts the drop, while
                // XtraTreeList moves the dragged nodes itself when DragNodesMode allows it.
                if (a.Allow) DoDragDrop(new DataObject("DevExpress.XtraTreeList.IDragNodesProvider", node), DragDropEffects.Move | DragDropEffects.Copy);
            }
            base.OnMouseMove(e);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            _downNode = null;
            if (e.Button == MouseButtons.Right)
            {
                var hi = CalcHitInfo(e.Location);
                var menu = new DXPopupMenu();
                var a = new PopupMenuShowingEventArgs(menu, hi.Node != null ? TreeListMenuType.Node : hi.InColumnPanel ? TreeListMenuType.Column : TreeListMenuType.User, hi);
                PopupMenuShowing?.Invoke(this, a);
                if (a.Allow && menu.Items.Count > 0) menu.ShowPopup(this, e.Location);
            }
            base.OnMouseUp(e);
        }

        public void ExportToXlsx(string filePath, DevExpress.XtraPrinting.XlsxExportOptionsEx options)
        {
            var cols = Columns.Where(c => c.Visible).OrderBy(c => c.VisibleIndex).ToList();
            var rows = AllNodes().Select(n => cols.Select(c => { var v = GetNodeValue(n, c); return v is Image ? null : v; }).ToArray()).ToList();
            DevExpress.XtraGrid.TableExport.Xlsx(filePath, options?.SheetName, cols.Select(c => c.Caption ?? c.FieldName).ToList(),
                DevExpress.XtraGrid.ViewHelper.Customize(options, cols.Select(c => c.FieldName).ToList(), rows));
        }

        public class AppearanceInfo { public ColorPair FocusedCell { get; } = new ColorPair(); }
        public class ColorPair { public Color BackColor { get; set; } public Color ForeColor { get; set; } }
        public class BehaviorOptions { public bool Editable { get; set; } = true; }
        /// <summary>
        /// The stub has no filtering, so AllowFilter is only stored; XtraTreeList offers column
        /// filter dropdowns when it is true.
        /// </summary>
        public class CustomizationOptions { public bool AllowFilter { get; set; } = true; }
        public class DragOptions { public DragNodesMode DragNodesMode { get; set; } }
        public class MenuOptions { public bool EnableColumnMenu { get; set; } = true; public bool EnableFooterMenu { get; set; } = true; }
        public class NavigationOptions { public bool AutoFocusNewNode { get; set; } }
        public class PrintOptions { public bool AutoWidth { get; set; } = true; }
        public class SelectionOptions { public bool EnableAppearanceFocusedCell { get; set; } = true; public bool SelectNodesOnRightClick { get; set; } }
        /// <summary>
        /// Painting reads only ShowHorzLines; FocusRectStyle, ShowIndicator, ShowRoot and
        /// ShowVertLines have no effect here, whereas XtraTreeList draws an indicator panel and
        /// vertical grid lines when those flags are true.
        /// </summary>
        public class ViewOptions
        {
            public DrawFocusRectStyle FocusRectStyle { get; set; }
            public bool ShowHorzLines { get; set; } = true;
            public bool ShowIndicator { get; set; } = true;
            public bool ShowRoot { get; set; } = true;
            public bool ShowVertLines { get; set; } = true;
        }

        sealed class ReferenceComparer : IEqualityComparer<object>
        {
            public static readonly ReferenceComparer Instance = new ReferenceComparer();
            public new bool Equals(object a, object b) => ReferenceEquals(a, b);
            public int GetHashCode(object o) => System.Runtime.CompilerServices.RuntimeHelpers.GetHashCode(o);
        }
    }
}
