// Stand-in for DevExpress.XtraBars.Docking and Docking2010: dock panels as docked Panels with a caption (panels holding
// panels show them as tabs), auto-hide strips, and a dock manager that saves and restores the layout in its own XML.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;
using DevExpress.Utils;
using DevExpress.XtraBars.Docking2010.Views;

namespace DevExpress.XtraBars.Docking
{
    public enum DockVisibility { Visible, Hidden, AutoHide }
    // Same order as WinForms' DockStyle, so a value converts directly.
    public enum DockingStyle { Float, Top, Bottom, Left, Right, Fill }

    public class ControlContainer : Panel
    {
        public ControlContainer() { Dock = DockStyle.Fill; }
    }

    public class DockPanel : Panel
    {
        const int Head = 20;
        DockVisibility visibility; DockingStyle dock; DockPanel active; ToolStrip tabs;
        public DockPanel() { Padding = new Padding(0, Head, 0, 0); }
        public Guid ID { get; set; }
        public bool FloatVertical { get; set; }
        public bool Tabbed { get; set; }
        public Size OriginalSize { get; set; }
        public DockingStyle SavedDock { get; set; }
        public int SavedIndex { get; set; }
        public double SavedSizeFactor { get; set; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public ImageOptions ImageOptions { get; } = new ImageOptions();
        /// <summary>
        /// Float casts to DockStyle.None, so a floating panel stays inside its parent at its own
        /// location. In DevExpress such a panel moves into a separate floating window.
        /// </summary>
        public new DockingStyle Dock { get => dock; set { dock = value; base.Dock = (DockStyle)value; } }
        public DockVisibility Visibility
        {
            get => visibility;
            set { visibility = value; base.Visible = value != DockVisibility.Hidden; (Parent as AutoHideContainer)?.Fit(); }
        }
        protected override void SetVisibleCore(bool value)
        {
            base.SetVisibleCore(value);
            if (!value) visibility = DockVisibility.Hidden;
            else if (visibility == DockVisibility.Hidden) visibility = DockVisibility.Visible;
            (Parent as DockPanel)?.Sync();
        }
        // A panel holding panels shows a tab per shown panel, keeps a shown one active, and hides when none is shown.
        void Sync()
        {
            var shown = Controls.OfType<DockPanel>().Where(q => q.visibility != DockVisibility.Hidden).ToList();
            foreach (ToolStripItem b in tabs.Items) b.Available = shown.Contains(b.Tag);
            if ((active == null || active.Parent == this) && !shown.Contains(active) && shown.Count > 0) ActiveChild = shown[0];
            Visible = shown.Count > 0;
        }
        // Of panels held by this one, the active panel is brought to the front; the others are reached by the tabs.
        public DockPanel ActiveChild
        {
            get => active;
            set { active = value; if (value?.Parent == this) value.BringToFront(); Invalidate(); }
        }
        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            if (!(e.Control is DockPanel p)) return;
            p.Padding = Padding.Empty;
            if (tabs == null) Controls.Add(tabs = new ToolStrip { Dock = DockStyle.Bottom, GripStyle = ToolStripGripStyle.Hidden });
            var b = new ToolStripButton(p.Text) { Tag = p };
            b.Click += (s, a) => ActiveChild = p;
            p.TextChanged += (s, a) => { b.Text = p.Text; Invalidate(); };
            tabs.Items.Add(b);
            tabs.SendToBack();
            ActiveChild = active ?? p;
            Sync();
        }
        protected override void OnTextChanged(EventArgs e) { base.OnTextChanged(e); Invalidate(); }
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (Padding.Top == 0) return;
            // Only the caption text is drawn, so DockingOptions such as ShowCloseButton and
            // ShowMaximizeButton have no effect here. DevExpress draws those buttons in the panel
            // caption.
            e.Graphics.FillRectangle(SystemBrushes.ControlDark, 0, 0, Width, Head);
            TextRenderer.DrawText(e.Graphics, (active ?? this).Text, Font, new Rectangle(4, 0, Width - 4, Head), SystemColors.ControlLightLight, TextFormatFlags.VerticalCenter);
        }
    }

    // A strip at the form's edge naming its hidden panels; a click slides the panels out or back.
    public class AutoHideContainer : Panel
    {
        const int Strip = 22;
        bool open;
        protected override void OnControlAdded(ControlEventArgs e) { base.OnControlAdded(e); e.Control.Dock = DockStyle.Fill; Fit(); }
        protected override void OnDockChanged(EventArgs e) { base.OnDockChanged(e); Fit(); }
        /// <summary>
        /// Here the panels open and close only by clicking the strip. DevExpress slides an
        /// auto-hidden panel out when the mouse hovers over its tab.
        /// </summary>
        protected override void OnMouseClick(MouseEventArgs e) { base.OnMouseClick(e); open = !open; Fit(); }
        internal void Fit()
        {
            var p = Controls.OfType<DockPanel>().FirstOrDefault(q => q.Visibility != DockVisibility.Hidden);
            Padding = base.Dock == DockStyle.Left ? new Padding(Strip, 0, 0, 0) : new Padding(0, 0, Strip, 0);
            Width = Strip + (open && p != null ? Math.Max(p.Width, 200) : 0);
            Invalidate();
        }
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            int y = 4;
            foreach (var p in Controls.OfType<DockPanel>().Where(q => q.Visibility != DockVisibility.Hidden))
            {
                e.Graphics.TranslateTransform(base.Dock == DockStyle.Left ? Strip - 3 : Width - 3, y);
                e.Graphics.RotateTransform(90);
                e.Graphics.DrawString(p.Text, Font, SystemBrushes.ControlText, 0, 0);
                e.Graphics.ResetTransform();
                y += (int)e.Graphics.MeasureString(p.Text, Font).Width + 12;
            }
        }
    }

    public class DockingOptions
    {
        public bool FloatOnDblClick { get; set; } = true;
        public bool ShowCloseButton { get; set; } = true;
        public bool ShowMaximizeButton { get; set; } = true;
    }
    public class RootPanelCollection : List<DockPanel> { }
    public class AutoHideContainerCollection : List<AutoHideContainer> { }

    public class DockManager : Component, ISupportInitialize
    {
        DockPanel active;
        public DockManager(IContainer container) { container?.Add(this); }
        public DockingOptions DockingOptions { get; } = new DockingOptions();
        public RootPanelCollection RootPanels { get; } = new RootPanelCollection();
        public AutoHideContainerCollection AutoHideContainers { get; } = new AutoHideContainerCollection();
        public List<string> TopZIndexControls { get; } = new List<string>();
        public ContainerControl Form { get; set; }
        public BarManager MenuManager { get; set; }
        public string LayoutVersion { get; set; }
        public DockingViewStyle Style { get; set; }
        public void BeginInit() { }
        // Root panels dock in the list's order, the first outermost (WinForms docks the last-added control first).
        public void EndInit()
        {
            var roots = RootPanels.Where(p => p.Parent != null).ToList();
            var slots = roots.Select(p => p.Parent.Controls.GetChildIndex(p)).OrderByDescending(i => i).ToList();
            for (int i = 0; i < roots.Count; i++) roots[i].Parent.Controls.SetChildIndex(roots[i], slots[i]);
        }

        // Activating a panel shows it and, inside a panel of tabs, brings it to the front.
        public DockPanel ActivePanel
        {
            get => active;
            set
            {
                active = value;
                if (value == null) return;
                if (value.Visibility == DockVisibility.Hidden) value.Visibility = DockVisibility.Visible;
                if (value.Parent is DockPanel c) c.ActiveChild = value;
            }
        }

        IEnumerable<DockPanel> Panels()
        {
            var todo = new Stack<Control>(RootPanels.Cast<Control>().Concat(AutoHideContainers));
            while (todo.Count > 0)
            {
                var c = todo.Pop();
                if (c is DockPanel p) yield return p;
                foreach (var k in c.Controls.OfType<DockPanel>()) todo.Push(k);
            }
        }

        public void SaveLayoutToXml(string path) =>
            new XElement("DockLayout", new XAttribute("Version", LayoutVersion ?? ""),
                Panels().Select(p => new XElement("Panel", new XAttribute("ID", p.ID), new XAttribute("Dock", p.Dock),
                    new XAttribute("Visibility", p.Visibility), new XAttribute("Width", p.Width), new XAttribute("Height", p.Height),
                    new XAttribute("Active", p.ActiveChild?.ID ?? Guid.Empty)))).Save(path);

        // A file that cannot be read, is of another layout version or names unknown panels changes nothing
        // for the panels it does not describe well.
        public void RestoreLayoutFromXml(string path)
        {
            XElement x;
            try { x = XElement.Load(path); }
            catch (Exception) { return; }
            // A layout written by DevExpress's own serializer does not match this root element and
            // version check, so such a file restores nothing here.
            if (x.Name != "DockLayout" || (string)x.Attribute("Version") != (LayoutVersion ?? "")) return;
            var panels = Panels().ToList();
            foreach (var e in x.Elements("Panel"))
            {
                var p = panels.FirstOrDefault(q => q.ID.ToString() == (string)e.Attribute("ID"));
                if (p == null || !Enum.TryParse((string)e.Attribute("Dock"), out DockingStyle d) || !Enum.TryParse((string)e.Attribute("Visibility"), out DockVisibility v)
                    || !int.TryParse((string)e.Attribute("Width"), out int w) || !int.TryParse((string)e.Attribute("Height"), out int h)) continue;
                if (p.Dock != d) p.Dock = d;
                p.Size = new Size(w, h);
                p.Visibility = v;
                var a = p.Controls.OfType<DockPanel>().FirstOrDefault(q => q.ID.ToString() == (string)e.Attribute("Active"));
                if (a != null) p.ActiveChild = a;
            }
        }
    }
}

namespace DevExpress.XtraBars.Docking2010
{
    public class DocumentManager : Component, ISupportInitialize
    {
        public DocumentManager(IContainer container) { container?.Add(this); }
        /// <summary>
        /// Setting MdiParent, View or MenuManager changes nothing in this stub. DevExpress then
        /// shows the form's MDI children as documents of the view, for example as tabs.
        /// </summary>
        public Form MdiParent { get; set; }
        public BarManager MenuManager { get; set; }
        public BaseView View { get; set; }
        public List<BaseView> ViewCollection { get; } = new List<BaseView>();
        public void BeginInit() { }
        public void EndInit() { }
    }
    namespace Customization { internal class Placeholder { } }
}

namespace DevExpress.XtraBars.Docking2010.Views
{
    public enum DockingViewStyle { Default, Light }
    public class BaseView : Component, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
    }
    namespace Widget { internal class Placeholder { } }
    namespace Tabbed
    {
        public class TabbedView : BaseView
        {
            public TabbedView(IContainer container) { container?.Add(this); }
            public DefaultBoolean EnableFreeLayoutMode { get; set; }
        }
    }
}
