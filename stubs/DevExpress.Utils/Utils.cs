// Stand-in for DevExpress.Utils (appearance, images, tool tips, menus, SVG images): plain WinForms/GDI+ replacements.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace DevExpress.Utils
{
    public enum DefaultBoolean { True, False, Default }
    public enum EditorShowMode { Default, Click }
    public enum FormatType { None, Numeric, DateTime }
    public enum GroupElementLocation { Default, AfterText }
    public enum HorzAlignment { Default, Near, Center, Far }
    public enum ToolTipAnchor { Default }

    public class FormatInfo { public FormatType FormatType { get; set; } public string FormatString { get; set; } = ""; }
    public class AppearanceOptions { public bool UseFont { get; set; } public bool UseForeColor { get; set; } public bool UseBackColor { get; set; } public bool UseTextOptions { get; set; } }
    public class TextOptions { public HorzAlignment HAlignment { get; set; } }
    public class AppearanceObject
    {
        public Font Font { get; set; }
        public Color ForeColor { get; set; }
        public Color BackColor { get; set; }
        public int FontSizeDelta { get; set; }
        public FontStyle FontStyleDelta { get; set; }
        public AppearanceOptions Options { get; } = new AppearanceOptions();
        public TextOptions TextOptions { get; } = new TextOptions();
    }
    public class SerializableAppearanceObject : AppearanceObject { }

    public class ImageOptions
    {
        public Image Image { get; set; }
        public Image LargeImage { get; set; }
        public Svg.SvgImage SvgImage { get; set; }
        public Size SvgImageSize { get; set; }
        public Size SmallImageSize { get; set; }
        public Icon Icon { get; set; }
        public int ImageIndex { get; set; } = -1;
        public object Images { get; set; }
        public ContentAlignment Alignment { get; set; }
        public XtraEditors.ImageAlignToText ImageToTextAlignment { get; set; }
    }

    public class KeyShortcut { public KeyShortcut(Keys key) { Key = key; } public Keys Key { get; } }

    [Serializable] public class ImageCollectionStreamer { public Image[] Images; }

    public class ImageCollection : Component, ISupportInitialize
    {
        public ImageCollection() { Images = new ImageList(this); }
        public ImageCollection(IContainer container) : this() { container?.Add(this); }
        public ImageList Images { get; }
        public Size ImageSize { get; set; } = new Size(16, 16);
        public ImageCollectionStreamer ImageStream { get => new ImageCollectionStreamer { Images = Images.ToArray() }; set { Images.Clear(); if (value?.Images != null) Images.AddRange(value.Images); } }
        public void BeginInit() { }
        public void EndInit() { }
        // Designers name images after loading the stream; a missing stream leaves blank placeholders.
        public class ImageList : List<Image>
        {
            readonly ImageCollection owner;
            readonly Dictionary<int, string> keys = new Dictionary<int, string>();
            internal ImageList(ImageCollection o) { owner = o; }
            public void SetKeyName(int index, string name) { Pad(index); keys[index] = name; }
            public new Image this[int index] { get { Pad(index); return base[index]; } set { Pad(index); base[index] = value; } }
            public Image this[string key] { get { foreach (var k in keys) if (k.Value == key) return this[k.Key]; return null; } }
            void Pad(int index) { while (Count <= index) Add(new Bitmap(owner.ImageSize.Width, owner.ImageSize.Height)); }
        }
    }

    public class ToolTipController : Component
    {
        ToolTip tip;
        public ToolTipController(IContainer container) { container?.Add(this); }
        public bool Active { get; set; } = true;
        public void ShowHint(string text)
        {
            var f = Form.ActiveForm;
            if (!Active || f == null) return;
            tip ??= new ToolTip();
            tip.Show(text, f, f.PointToClient(Cursor.Position + new Size(16, 16)));
        }
        public void HideHint() { var f = Form.ActiveForm; if (tip != null && f != null) tip.Hide(f); }
        protected override void Dispose(bool disposing) { if (disposing) tip?.Dispose(); base.Dispose(disposing); }
    }

    public static class DXTypeExtensions
    {
        public static TypeCode GetTypeCode(Type type) => Type.GetTypeCode(Nullable.GetUnderlyingType(type) ?? type);
    }
}

namespace DevExpress.Utils.Menu
{
    public interface IDXDropDownControl { void Show(object manager, Control control, Point pos); }

    public class DXMenuItem
    {
        public DXMenuItem() { }
        public DXMenuItem(string caption) { Caption = caption; }
        public DXMenuItem(string caption, EventHandler click) : this(caption) { if (click != null) Click += click; }
        public string Caption { get; set; }
        public object Tag { get; set; }
        public bool BeginGroup { get; set; }
        public ImageOptions ImageOptions { get; } = new ImageOptions();
        public event EventHandler Click;
        internal void OnClick() => Click?.Invoke(this, EventArgs.Empty);
        internal virtual ToolStripItem ToStrip()
        {
            // Only ImageOptions.Image is put on the menu item. An SvgImage or an ImageIndex set on
            // the item shows nothing in this stub, unlike DevExpress menus.
            var i = new ToolStripMenuItem(Caption, ImageOptions.Image) { Tag = this };
            i.Click += (s, e) => OnClick();
            return i;
        }
    }
    public class DXMenuItemCollection : List<DXMenuItem> { }
    public class DXSubMenuItem : DXMenuItem
    {
        public DXSubMenuItem() { }
        public DXSubMenuItem(string caption) : base(caption) { }
        public DXMenuItemCollection Items { get; } = new DXMenuItemCollection();
        internal override ToolStripItem ToStrip()
        {
            var i = (ToolStripMenuItem)base.ToStrip();
            AddTo(i.DropDownItems);
            return i;
        }
        internal void AddTo(ToolStripItemCollection c)
        {
            foreach (var m in Items) { if (m.BeginGroup && c.Count > 0) c.Add(new ToolStripSeparator()); c.Add(m.ToStrip()); }
        }
    }
    public class DXPopupMenu : DXSubMenuItem
    {
        // Shows the items as a context menu at a point of the control.
        public void ShowPopup(Control control, Point pos)
        {
            var s = new ContextMenuStrip();
            AddTo(s.Items);
            s.Closed += (o, e) => control.BeginInvoke(new Action(s.Dispose));
            s.Show(control, pos);
        }
    }
}

namespace DevExpress.Utils.Svg
{
    public class SvgPalette { public string Name { get; set; } }

    [Serializable]
    public class SvgImage
    {
        /// <summary>
        /// Only the markup is kept, as text for SvgRenderer. DevExpress instead parses the stream
        /// into SVG elements when the image is built.
        /// </summary>
        public SvgImage(Stream stream) { Text = new StreamReader(stream).ReadToEnd(); }
        public string Text { get; }
    }

    public class SvgBitmap
    {
        public SvgBitmap(SvgImage image) { Image = image; }
        public SvgImage Image { get; }
        /// <summary>
        /// This stub ignores both the palette and the scale factor, unlike DevExpress, which
        /// recolors the image by the palette and scales it.
        /// </summary>
        public Image Render(object palette, double scale = 1) => Render(null, palette, DefaultBoolean.Default, DefaultBoolean.Default);
        /// <summary>
        /// Only the size and the aspect-ratio flag reach the renderer here. The palette and the fit
        /// argument are ignored, whereas DevExpress applies both.
        /// </summary>
        public Image Render(Size? size, object palette, DefaultBoolean keepAspect = DefaultBoolean.Default, DefaultBoolean fit = DefaultBoolean.Default)
            => SvgRenderer.Draw(Image.Text, size, keepAspect != DefaultBoolean.False);
    }
}
