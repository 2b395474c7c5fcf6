// Stand-in for DevExpress.XtraBars: a BarManager whose bars become a MenuStrip, ToolStrips and a StatusStrip
// (built from the bars' links at EndInit), bar items mirrored onto ToolStripItems, and popup menus as ContextMenuStrips.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.Utils.Menu;
using DevExpress.XtraBars.Controls;
using DevExpress.XtraBars.Docking;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;
using WDock = System.Windows.Forms.DockStyle;

namespace DevExpress.XtraBars
{
    public enum BarItemLinkAlignment { Near, Far, Left, Right }
    public enum BarItemPaintStyle { Standard, Caption, CaptionInMenu, CaptionGlyph }
    public enum BarItemVisibility { Always, Never }
    public enum BarButtonStyle { Default, DropDown }
    public enum BarCanDockStyle { Top, Bottom }
    public enum BarDockStyle { Top, Bottom }
    public enum BarLinkUserDefines { PaintStyle, KeyTip }
    public enum BarStaticItemSize { Content, Spring }
    public enum BarItemContentAlignment { Near, Far }

    public delegate void ItemClickEventHandler(object sender, ItemClickEventArgs e);
    public class ItemClickEventArgs : EventArgs
    {
        public ItemClickEventArgs(BarItem item, BarItemLink link) { Item = item; Link = link; }
        public BarItem Item { get; }
        public BarItemLink Link { get; }
    }

    public class LinkPersistInfo
    {
        internal BarItem Item; internal bool Group;
        public LinkPersistInfo(BarItem item, bool beginGroup = false) { Item = item; Group = beginGroup; }
        /// <summary>
        /// The link's own paint style is dropped in this stub. DevExpress applies it to how that
        /// link draws its caption and glyph.
        /// </summary>
        public LinkPersistInfo(BarLinkUserDefines userDefines, BarItem item, BarItemPaintStyle paintStyle) : this(item) { }
        /// <summary>
        /// Only the item and the group flag are kept. Visibility, width, key tips and paint style
        /// are ignored, whereas DevExpress applies them to the link, so a link persisted as not
        /// visible still shows here.
        /// </summary>
        public LinkPersistInfo(BarLinkUserDefines userDefines, BarItem item, string keyTip, bool visible, bool beginGroup, bool mostRecentlyUsed, int width, object glyph, BarItemPaintStyle paintStyle, string keyTip2 = null, string keyTip3 = null) : this(item, beginGroup) { }
    }
    public class LinksInfo : List<LinkPersistInfo> { }

    public class BarItemLink
    {
        internal readonly List<ToolStripItem> Tsi = new List<ToolStripItem>();
        internal ToolStripItem Last; internal bool Group; internal BarItemLinkCollection Owner;
        internal BarItemLink(BarItem item, bool group) { Item = item; Group = group; }
        public BarItem Item { get; }
        public Rectangle Bounds => (Last ?? Tsi.FirstOrDefault())?.Bounds ?? Rectangle.Empty;
    }

    public class BarItemLinkCollection : CollectionBase
    {
        bool filled;
        internal IEnumerable<BarItemLink> All(LinksInfo info)
        {
            if (!filled) { filled = true; foreach (var p in info) Add(p.Item, p.Group); }
            return InnerList.Cast<BarItemLink>().ToList();
        }
        internal BarItemLink Add(BarItem item, bool group)
        {
            var l = new BarItemLink(item, group) { Owner = this };
            item.links.Add(l); InnerList.Add(l);
            return l;
        }
        internal void Drop(BarItemLink l) => InnerList.Remove(l);

        // Adds a ToolStripItem per link to the items of a strip or drop-down; a new group starts with a separator.
        internal static void Fill(ToolStripItemCollection items, IEnumerable<BarItemLink> links, ToolStrip owner)
        {
            foreach (var l in links)
            {
                var t = l.Item.Make(l, owner);
                if (t == null) continue;
                if (l.Group && items.Count > 0) items.Add(new ToolStripSeparator());
                items.Add(t);
            }
        }
    }

    public class BarItem : Component
    {
        internal readonly List<BarItemLink> links = new List<BarItemLink>();
        internal BarManager Manager;
        string caption, hint; bool enabled = true; BarItemVisibility visibility;
        public BarItem() { }
        public BarItem(BarManager manager, string caption) { Caption = caption; manager?.Items.Add(this); }
        public string Name { get; set; }
        public int Id { get; set; }
        public object Tag { get; set; }
        public Guid CategoryGuid { get; set; }
        public string AccessibleName { get; set; }
        public string AccessibleDescription { get; set; }
        public BarItemLinkAlignment Alignment { get; set; }
        public BarItemPaintStyle PaintStyle { get; set; }
        public ImageOptions ImageOptions { get; } = new ImageOptions();
        public string Caption { get => caption; set { caption = value; Each(t => t.Text = value); } }
        public string Hint { get => hint; set { hint = value; Each(t => t.ToolTipText = value); } }
        public bool Enabled { get => enabled; set { enabled = value; Each(t => t.Enabled = value); } }
        public BarItemVisibility Visibility { get => visibility; set { visibility = value; Each(t => { t.Available = value == BarItemVisibility.Always; t.Owner?.PerformLayout(); }); } }
        public event ItemClickEventHandler ItemClick;
        public void PerformClick() => OnClick(links.FirstOrDefault());
        internal virtual void OnClick(BarItemLink link) => ItemClick?.Invoke(this, new ItemClickEventArgs(this, link));

        // Runs an update on every ToolStripItem showing this item, on the thread that owns its strip.
        internal void Each(Action<ToolStripItem> a) { foreach (var l in links) foreach (var t in l.Tsi.ToList()) Sync(t, a); }
        internal static void Sync(ToolStripItem t, Action<ToolStripItem> a)
        {
            var o = t.Owner;
            if (o != null && o.IsHandleCreated && o.InvokeRequired) o.BeginInvoke(a, t); else a(t);
        }
        internal static bool IsMenu(ToolStrip owner) => owner is MenuStrip || owner is ToolStripDropDown;
        internal virtual ToolStripItem Create(ToolStrip owner) => IsMenu(owner) ? new ToolStripMenuItem() : (ToolStripItem)new ToolStripButton();
        internal ToolStripItem Make(BarItemLink l, ToolStrip owner)
        {
            var t = Create(owner);
            if (t == null) return null;
            if (!(this is BarEditItem)) t.Text = caption;
            t.ToolTipText = hint; t.Enabled = enabled; t.Available = visibility == BarItemVisibility.Always; t.Tag = this;
            // ImageIndex, SvgImage and LargeImage are ignored in this stub, so an item whose glyph
            // comes only from one of these shows no image. DevExpress draws the glyph from any of
            // them.
            if (ImageOptions.Image != null && !(t is ToolStripControlHost)) t.Image = ImageOptions.Image;
            if (Alignment == BarItemLinkAlignment.Far || Alignment == BarItemLinkAlignment.Right) t.Alignment = ToolStripItemAlignment.Right;
            t.Click += (s, e) => { l.Last = t; OnClick(l); };
            l.Tsi.Add(t);
            return t;
        }
        // Removing an item from its manager takes its links out of menus and bars.
        internal void Detach()
        {
            foreach (var l in links)
            {
                l.Owner?.Drop(l);
                foreach (var t in l.Tsi) Sync(t, x => x.Owner?.Items.Remove(x));
            }
            links.Clear();
        }
    }

    public class BarButtonItem : BarItem
    {
        public BarButtonItem() { }
        public BarButtonItem(BarManager manager, string caption) : base(manager, caption) { }
        public bool ActAsDropDown { get; set; }
        public BarButtonStyle ButtonStyle { get; set; }
    }

    public class BarCheckItem : BarButtonItem
    {
        bool chk;
        public int GroupIndex { get; set; }
        public Collection<Binding> DataBindings { get; } = new Collection<Binding>();
        public event ItemClickEventHandler CheckedChanged;
        public bool BindableChecked { get => Checked; set => Checked = value; }
        public bool Checked
        {
            get => chk;
            set
            {
                if (chk == value) return;
                chk = value;
                Each(t => Check(t, value));
                if (value && GroupIndex != 0 && Manager != null)
                    foreach (var o in Manager.Items.OfType<BarCheckItem>()) if (o != this && o.GroupIndex == GroupIndex) o.Checked = false;
                CheckedChanged?.Invoke(this, new ItemClickEventArgs(this, links.FirstOrDefault()));
            }
        }
        static void Check(ToolStripItem t, bool v) { if (t is ToolStripMenuItem m) m.Checked = v; else if (t is ToolStripButton b) b.Checked = v; }
        internal override ToolStripItem Create(ToolStrip owner) { var t = base.Create(owner); Check(t, chk); return t; }
        // A click toggles the item, except that a checked item of a group stays checked.
        internal override void OnClick(BarItemLink link) { if (!chk || GroupIndex == 0) Checked = !chk; base.OnClick(link); }
    }

    public class BarStaticItem : BarItem
    {
        public BarStaticItemSize AutoSize { get; set; }
        public BorderStyles Border { get; set; }
        public int RightIndent { get; set; }
        public event ItemClickEventHandler ItemDoubleClick;
        internal override ToolStripItem Create(ToolStrip owner)
        {
            var t = owner is StatusStrip ? new ToolStripStatusLabel { Spring = AutoSize == BarStaticItemSize.Spring, TextAlign = ContentAlignment.MiddleLeft } : new ToolStripLabel();
            t.DoubleClickEnabled = true;
            t.DoubleClick += (s, e) => ItemDoubleClick?.Invoke(this, new ItemClickEventArgs(this, links.FirstOrDefault(l => l.Tsi.Contains(t))));
            return t;
        }
    }

    public class BarHeaderItem : BarItem
    {
        public BarItemContentAlignment ContentHorizontalAlignment { get; set; }
        internal override ToolStripItem Create(ToolStrip owner) { var t = new ToolStripLabel(); t.Font = new Font(t.Font, FontStyle.Bold); return t; }
    }

    public class BarEditItem : BarItem
    {
        object value; bool busy;
        public RepositoryItem Edit { get; set; }
        public Size Size { get; set; }
        public event EventHandler EditValueChanged;
        public object EditValue
        {
            get => value;
            set
            {
                if (Equals(this.value, value)) return;
                this.value = value;
                busy = true;
                try { Each(t => t.Text = Convert.ToString(value)); } finally { busy = false; }
                EditValueChanged?.Invoke(this, EventArgs.Empty);
            }
        }
        internal override ToolStripItem Create(ToolStrip owner)
        {
            ToolStripControlHost t;
            if (Edit is RepositoryItemComboBox c) { var cb = new ToolStripComboBox(); foreach (var o in c.Items) cb.Items.Add(o); t = cb; }
            else t = new ToolStripTextBox();
            if (Size.Width > 0) t.Size = new Size(Size.Width, t.Height);
            t.Text = Convert.ToString(value);
            // Editing stores the text as a string. A combo box of non-string items therefore
            // yields the item's text, not the item object that DevExpress's editor would give as
            // EditValue.
            t.TextChanged += (s, e) => { if (!busy) EditValue = t.Text; };
            return t;
        }
    }

    public class BarSubItem : BarItem
    {
        readonly BarItemLinkCollection itemLinks = new BarItemLinkCollection();
        readonly List<ToolStripDropDownItem> made = new List<ToolStripDropDownItem>();
        public LinksInfo LinksPersistInfo { get; } = new LinksInfo();
        public BarItemLinkCollection ItemLinks { get { itemLinks.All(LinksPersistInfo); return itemLinks; } }
        public void AddItem(BarItem item)
        {
            var l = ItemLinks.Add(item, false);
            foreach (var d in made) Sync(d, x => { var t = item.Make(l, d.DropDown); if (t != null) d.DropDownItems.Add(t); });
        }
        internal override ToolStripItem Create(ToolStrip owner)
        {
            ToolStripDropDownItem d = IsMenu(owner) ? new ToolStripMenuItem() : (ToolStripDropDownItem)new ToolStripDropDownButton();
            made.Add(d);
            BarItemLinkCollection.Fill(d.DropDownItems, itemLinks.All(LinksPersistInfo), d.DropDown);
            return d;
        }
    }

    public class SkinBarSubItem : BarSubItem { }
    public class SkinPaletteDropDownButtonItem : BarButtonItem { }

    // Shows no link of its own: the menu holding it lists the MDI child windows (MenuStrip.MdiWindowListItem).
    public class BarMdiChildrenListItem : BarItem
    {
        internal override ToolStripItem Create(ToolStrip owner) => null;
    }

    /// <summary>
    /// None of these options is read anywhere in this stub. For example, MultiLine does not wrap
    /// the ToolStrip and UseWholeRow does not stretch it, as they do in DevExpress.
    /// </summary>
    public class OptionsBar
    {
        public bool AllowQuickCustomization { get; set; } = true;
        public bool DisableCustomization { get; set; }
        public bool DrawBorder { get; set; } = true;
        public bool DrawDragBorder { get; set; } = true;
        public bool MultiLine { get; set; }
        public bool UseWholeRow { get; set; }
    }

    public class Bar
    {
        readonly BarItemLinkCollection links = new BarItemLinkCollection();
        CustomBarControl control;
        public string BarName { get; set; }
        public string Text { get; set; }
        public int BarItemHorzIndent { get; set; }
        public int DockCol { get; set; }
        public int DockRow { get; set; }
        public BarDockStyle DockStyle { get; set; }
        public BarCanDockStyle CanDockStyle { get; set; }
        public OptionsBar OptionsBar { get; } = new OptionsBar();
        public LinksInfo LinksPersistInfo { get; } = new LinksInfo();
        public CustomBarControl GetBarControl() => control;

        // The main menu becomes a MenuStrip, the status bar a StatusStrip, other bars ToolStrips, placed in the
        // manager's bar dock control of the bar's side (or on its form when there is none).
        internal void Build(BarManager m)
        {
            ToolStrip s = this == m.MainMenu ? new MenuStrip() : this == m.StatusBar ? new StatusStrip() : new ToolStrip();
            s.Text = Text; s.GripStyle = ToolStripGripStyle.Hidden;
            s.Dock = DockStyle == BarDockStyle.Bottom ? WDock.Bottom : WDock.Top;
            BarItemLinkCollection.Fill(s.Items, links.All(LinksPersistInfo), s);
            if (s is MenuStrip ms)
            {
                ms.MdiWindowListItem = ms.Items.OfType<ToolStripMenuItem>().FirstOrDefault(i => i.Tag is BarSubItem b && b.ItemLinks.Cast<BarItemLink>().Any(l => l.Item is BarMdiChildrenListItem));
                if (m.Form is Form f) f.MainMenuStrip = ms;
            }
            control = new CustomBarControl(s);
            var host = (Control)m.DockControls.FirstOrDefault(d => d.Dock == s.Dock) ?? m.Form;
            host?.Controls.Add(s);
            if (host is BarDockControl dc) { dc.Fit(); s.SizeChanged += (o, e) => dc.Fit(); }
        }
    }

    public class Bars : Collection<Bar> { public void AddRange(Bar[] bars) { foreach (var b in bars) Add(b); } }

    public class BarItems : Collection<BarItem>
    {
        readonly BarManager manager;
        internal BarItems(BarManager manager) { this.manager = manager; }
        public void AddRange(BarItem[] items) { foreach (var i in items) Add(i); }
        protected override void InsertItem(int index, BarItem item) { item.Manager = manager; base.InsertItem(index, item); }
        protected override void RemoveItem(int index) { var i = this[index]; base.RemoveItem(index); i.Detach(); i.Manager = null; }
    }

    public class BarManagerCategory
    {
        public BarManagerCategory(string name, Guid guid) { Name = name; Guid = guid; }
        public string Name { get; }
        public Guid Guid { get; }
    }

    public class BarDockControl : Control
    {
        public BarManager Manager { get; set; }
        internal void Fit() { if (Dock == WDock.Top || Dock == WDock.Bottom) Height = Controls.Cast<Control>().Sum(c => c.Height); }
    }

    public class BarManager : Component, ISupportInitialize
    {
        bool built;
        public BarManager() { Items = new BarItems(this); }
        public BarManager(IContainer container) : this() { container?.Add(this); }
        public bool AllowCustomization { get; set; } = true;
        public bool AllowMoveBarOnToolbar { get; set; } = true;
        public bool AllowQuickCustomization { get; set; } = true;
        public bool AllowShowToolbarsPopup { get; set; } = true;
        public Bars Bars { get; } = new Bars();
        public BarItems Items { get; }
        public List<BarManagerCategory> Categories { get; } = new List<BarManagerCategory>();
        public List<BarDockControl> DockControls { get; } = new List<BarDockControl>();
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public DockManager DockManager { get; set; }
        public Control Form { get; set; }
        public Bar MainMenu { get; set; }
        public Bar StatusBar { get; set; }
        public int MaxItemId { get; set; }
        public void BeginInit() { }
        public void EndInit()
        {
            // Bars are built only at the first EndInit, so a bar added to Bars afterwards is never
            // shown in this stub. DevExpress shows bars added at run time.
            if (built) return;
            built = true;
            foreach (var b in Bars.OrderByDescending(b => b.DockRow).ThenByDescending(b => b.DockCol)) b.Build(this);
        }
    }

    public class PopupMenu : Component, ISupportInitialize, IDXDropDownControl
    {
        ContextMenuStrip menu;
        public PopupMenu() { }
        public PopupMenu(IContainer container) { container?.Add(this); }
        public BarManager Manager { get; set; }
        public string Name { get; set; }
        public LinksInfo LinksPersistInfo { get; } = new LinksInfo();
        public event CancelEventHandler BeforePopup;
        public void BeginInit() { }
        public void EndInit() { }
        public void Show(object manager, Control control, Point pos)
        {
            var e = new CancelEventArgs();
            BeforePopup?.Invoke(this, e);
            if (e.Cancel) return;
            // The menu is built from LinksPersistInfo on the first Show only, and later changes to
            // those links never reach it. DevExpress builds the popup from the current links each
            // time it opens.
            if (menu == null)
            {
                menu = new ContextMenuStrip();
                BarItemLinkCollection.Fill(menu.Items, new BarItemLinkCollection().All(LinksPersistInfo), menu);
            }
            menu.Show(control, pos);
        }
    }
}

namespace DevExpress.XtraBars.Controls
{
    public class CustomBarControl
    {
        readonly ToolStrip strip;
        internal CustomBarControl(ToolStrip strip) { this.strip = strip; }
        public bool Enabled { get => strip.Enabled; set => strip.Enabled = value; }
    }
}
