// Stand-ins for DevExpress.XtraLayout (a flow panel), DevExpress.XtraNavBar (group descriptions) and
// DevExpress.XtraSplashScreen (an overlay panel over the busy control).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;

namespace DevExpress.XtraLayout
{
    public class BaseLayoutItem : Component, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        public string Name { get; set; }
        public Point Location { get; set; }
        public Size Size { get; set; }
        public Size TextSize { get; set; }
        public bool TextVisible { get; set; } = true;
    }
    public class EmptySpaceItem : BaseLayoutItem { public bool AllowHotTrack { get; set; } }
    public class LayoutControlGroup : BaseLayoutItem
    {
        public DefaultBoolean EnableIndentsWithoutBorders { get; set; }
        public bool GroupBordersVisible { get; set; } = true;
        public List<BaseLayoutItem> Items { get; } = new List<BaseLayoutItem>();
    }
    // Lays its controls out top to bottom.
    public class LayoutControl : FlowLayoutPanel, ISupportInitialize
    {
        public LayoutControl() { FlowDirection = FlowDirection.TopDown; WrapContents = false; AutoScroll = true; }
        public LayoutControlGroup Root { get; set; } = new LayoutControlGroup();
        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace DevExpress.XtraNavBar
{
    public class NavBarGroup : Component
    {
        public string Name { get; set; }
        public string Caption { get; set; }
        public ImageOptions ImageOptions { get; } = new ImageOptions();
    }
}

namespace DevExpress.XtraSplashScreen
{
    public enum OverlayWindowOptions { Default }
    public interface IOverlaySplashScreenHandle : IDisposable { void Close(); }
    public class SplashScreenManager : Component
    {
        sealed class Overlay : IOverlaySplashScreenHandle
        {
            Label label;
            public Overlay(Control owner)
            {
                if (owner == null || owner.IsDisposed) return;
                label = new Label { Text = "Loading…", TextAlign = ContentAlignment.MiddleCenter, Bounds = owner.ClientRectangle, Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right | AnchorStyles.Bottom, BackColor = SystemColors.Control };
                owner.Controls.Add(label);
                label.BringToFront();
                label.Update();
            }
            public void Close() { label?.Parent?.Controls.Remove(label); label?.Dispose(); label = null; }
            public void Dispose() => Close();
        }
        public static IOverlaySplashScreenHandle ShowOverlayForm(Control owner, OverlayWindowOptions options = OverlayWindowOptions.Default) => new Overlay(owner);
        public static void CloseOverlayForm(IOverlaySplashScreenHandle handle) => handle?.Close();
    }
}
