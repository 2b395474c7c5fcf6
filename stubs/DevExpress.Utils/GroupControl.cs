// Stand-in for DevExpress GroupControl and its header buttons (DevExpress.XtraEditors.ButtonsPanelControl, ButtonPanel,
// and the button event types of DevExpress.XtraBars.Docking2010 that it raises): a panel with a painted caption bar.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraBars.Docking2010;
using DevExpress.XtraEditors.ButtonPanel;
using DevExpress.XtraEditors.ButtonsPanelControl;

namespace DevExpress.XtraBars.Docking2010
{
    public enum ButtonStyle { PushButton, CheckButton }
    public class BaseButtonEventArgs : EventArgs { public BaseButtonEventArgs(IBaseButton button) { Button = button; } public IBaseButton Button { get; } }
    public delegate void BaseButtonEventHandler(object sender, BaseButtonEventArgs e);
}

namespace DevExpress.XtraEditors.ButtonPanel
{
    public interface IButtonProperties { bool? IsChecked { get; set; } object Tag { get; set; } string Caption { get; set; } ButtonStyle Style { get; } bool Enabled { get; set; } bool Visible { get; set; } }
    public interface IBaseButton { IButtonProperties Properties { get; } }
}

namespace DevExpress.XtraEditors.ButtonsPanelControl
{
    public class ButtonImageOptions : ImageOptions { }
    public class GroupBoxButton : IBaseButton, IButtonProperties
    {
        bool? isChecked; bool enabled = true, visible = true;
        internal GroupControl Owner;
        internal Rectangle Bounds;
        public GroupBoxButton(string caption, bool useCaption, ButtonImageOptions imageOptions, ButtonStyle style, string toolTip, int width, bool enabled,
            object superTip, bool visible, bool isChecked, bool isEnabled, object tag, int groupIndex)
        { Caption = caption; UseCaption = useCaption; ImageOptions = imageOptions ?? new ButtonImageOptions(); Style = style; ToolTip = toolTip; Width = width; this.enabled = enabled; this.visible = visible; this.isChecked = isChecked; Tag = tag; GroupIndex = groupIndex; }
        public IButtonProperties Properties => this;
        public string Caption { get; set; }
        public bool UseCaption { get; set; }
        public ButtonImageOptions ImageOptions { get; set; } = new ButtonImageOptions();
        public ButtonStyle Style { get; set; }
        public string ToolTip { get; set; }
        public int Width { get; set; } = -1;
        public int GroupIndex { get; set; } = -1;
        public object Tag { get; set; }
        public bool? IsChecked { get => isChecked; set { isChecked = value; Owner?.Invalidate(); } }
        public bool Checked { get => isChecked == true; set => IsChecked = value; }
        public bool Enabled { get => enabled; set { enabled = value; Owner?.Invalidate(); } }
        public bool Visible { get => visible; set { visible = value; Owner?.Invalidate(); } }
    }
}

namespace DevExpress.XtraEditors
{
    public class GroupControl : Panel, System.ComponentModel.ISupportInitialize
    {
        const int HeaderHeight = 22;
        readonly ToolTip tip = new ToolTip();
        GroupBoxButton hot;
        public GroupControl() { Padding = new Padding(2, HeaderHeight + 1, 2, 2); DoubleBuffered = true; CustomHeaderButtons = new HeaderButtonCollection(this); }
        public new Controls.BorderStyles BorderStyle { get; set; }
        public ImageOptions CaptionImageOptions { get; } = new ImageOptions();
        public GroupElementLocation CustomHeaderButtonsLocation { get; set; }
        public HeaderButtonCollection CustomHeaderButtons { get; }
        public event BaseButtonEventHandler CustomButtonClick, CustomButtonChecked, CustomButtonUnchecked;
        public override string Text { get => base.Text; set { base.Text = value; Invalidate(); } }

        public class HeaderButtonCollection : List<IBaseButton>
        {
            readonly GroupControl owner;
            internal HeaderButtonCollection(GroupControl o) { owner = o; }
            public new void Add(IBaseButton b) { base.Add(b); if (b is GroupBoxButton g) g.Owner = owner; owner.Invalidate(); }
            public new void AddRange(IEnumerable<IBaseButton> bs) { foreach (var b in bs) Add(b); }
        }

        // Clicking a header button toggles a check button, then raises Checked/Unchecked and Click.
        public void PerformClick(GroupBoxButton b)
        {
            if (!b.Enabled || !b.Visible) return;
            var e = new BaseButtonEventArgs(b);
            if (b.Style == XtraBars.Docking2010.ButtonStyle.CheckButton)
            {
                b.Checked = !b.Checked;
                (b.Checked ? CustomButtonChecked : CustomButtonUnchecked)?.Invoke(this, e);
            }
            CustomButtonClick?.Invoke(this, e);
        }

        void Layout()
        {
            int x = Width - 4;
            foreach (var b in CustomHeaderButtons.OfType<GroupBoxButton>().Where(b => b.Visible).Reverse())
            {
                int w = b.Width > 0 ? b.Width : b.UseCaption && !string.IsNullOrEmpty(b.Caption) ? TextRenderer.MeasureText(b.Caption, Font).Width + 8 : 18;
                x -= w + 2;
                b.Bounds = new Rectangle(x, 2, w, HeaderHeight - 4);
            }
        }
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var g = e.Graphics;
            var head = new Rectangle(0, 0, Width - 1, HeaderHeight);
            g.FillRectangle(SystemBrushes.ControlLight, head);
            g.DrawRectangle(SystemPens.ControlDark, 0, 0, Width - 1, Height - 1);
            int tx = 4;
            if (CaptionImageOptions.Image != null) { g.DrawImage(CaptionImageOptions.Image, tx, 3, 16, 16); tx += 20; }
            Layout();
            var left = CustomHeaderButtons.OfType<GroupBoxButton>().Where(b => b.Visible).Select(b => b.Bounds.Left).DefaultIfEmpty(Width).Min();
            TextRenderer.DrawText(g, Text, Font, new Rectangle(tx, 0, left - tx, HeaderHeight), ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
            foreach (var b in CustomHeaderButtons.OfType<GroupBoxButton>().Where(b => b.Visible))
            {
                if (b.Checked || b == hot) g.FillRectangle(b.Checked ? SystemBrushes.ControlDark : SystemBrushes.Control, b.Bounds);
                g.DrawRectangle(SystemPens.ControlDark, b.Bounds);
                var img = b.ImageOptions.Image;
                if (img != null) g.DrawImage(img, b.Bounds.X + (b.Bounds.Width - 16) / 2, b.Bounds.Y + (b.Bounds.Height - 16) / 2, 16, 16);
                else TextRenderer.DrawText(g, b.UseCaption ? b.Caption : (b.ToolTip ?? b.Caption ?? "").Substring(0, Math.Min(1, (b.ToolTip ?? b.Caption ?? "").Length)), Font, b.Bounds, b.Enabled && Enabled ? ForeColor : SystemColors.GrayText, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
            }
        }
        GroupBoxButton HitButton(Point p) { Layout(); return CustomHeaderButtons.OfType<GroupBoxButton>().FirstOrDefault(b => b.Visible && b.Bounds.Contains(p)); }
        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            var b = HitButton(e.Location);
            if (b == hot) return;
            hot = b;
            tip.SetToolTip(this, b?.ToolTip);
            Invalidate(new Rectangle(0, 0, Width, HeaderHeight));
        }
        protected override void OnMouseLeave(EventArgs e) { base.OnMouseLeave(e); hot = null; Invalidate(); }
        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            if (e.Button == MouseButtons.Left && HitButton(e.Location) is GroupBoxButton b) PerformClick(b);
        }
        public void BeginInit() { }
        public void EndInit() { }
        protected override void OnResize(EventArgs e) { base.OnResize(e); Invalidate(); }
        protected override void Dispose(bool disposing) { if (disposing) tip.Dispose(); base.Dispose(disposing); }
    }
}
