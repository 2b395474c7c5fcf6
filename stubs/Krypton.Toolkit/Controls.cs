// Stand-in for the Krypton.Toolkit controls (labels, buttons, check box, numeric up-down, text box
// with button specs, link label, list box with items, border edge) on plain WinForms controls.
// Values.Text is the control's Text and a button shows Values.Image; styles are kept as settings.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Krypton.Toolkit
{
    /// <summary>
    /// LabelStyle, ButtonStyle and PaletteButtonSpecStyle hold only a few of the values that
    /// Krypton's enums have.
    /// </summary>
    public enum LabelStyle { NormalControl, BoldControl, ItalicControl }
    public enum ButtonStyle { Standalone, ListItem, ListItemHighProfile }
    public enum PaletteButtonSpecStyle { Generic, Close }
    public enum PaletteRelativeAlign { Inherit, Near, Center, Far }
    public enum VisualOrientation { Top, Bottom, Left, Right }

    /// <summary>Text and image of a Krypton control (a label keeps its image unshown).</summary>
    public class ContentValues
    {
        readonly Control _owner;
        Image _image;
        internal ContentValues(Control owner) { _owner = owner; }
        public string Text { get => _owner.Text; set => _owner.Text = value; }
        public Image Image
        {
            get => _image;
            set
            {
                _image = value;
                if (_owner is ButtonBase b) b.Image = value;
            }
        }
    }

    static class Styles
    {
        public static void Apply(Control c, LabelStyle style) =>
            c.Font = new Font(c.Font, style == LabelStyle.BoldControl ? FontStyle.Bold : style == LabelStyle.ItalicControl ? FontStyle.Italic : FontStyle.Regular);
    }

    public class KryptonLabel : Label
    {
        LabelStyle _style;
        public KryptonLabel() { AutoSize = true; Values = new ContentValues(this); }
        public ContentValues Values { get; }
        public LabelStyle LabelStyle { get => _style; set { _style = value; Styles.Apply(this, value); } }
    }

    public class KryptonButton : Button
    {
        public KryptonButton() { Values = new ContentValues(this); }
        public ContentValues Values { get; }
        /// <summary>
        /// The radius is kept but has no effect on drawing, while in Krypton it sets how the
        /// button's corners are rounded.
        /// </summary>
        public float CornerRoundingRadius { get; set; } = -1;
    }

    public class KryptonCheckBox : CheckBox
    {
        LabelStyle _style;
        VisualOrientation _checkPosition = VisualOrientation.Left;
        public KryptonCheckBox() { Values = new ContentValues(this); }
        public ContentValues Values { get; }
        public LabelStyle LabelStyle { get => _style; set { _style = value; Styles.Apply(this, value); } }
        public VisualOrientation CheckPosition
        {
            get => _checkPosition;
            set
            {
                _checkPosition = value;
                // Top and Bottom act as Left here, while Krypton places the check above or below
                // the text.
                CheckAlign = value == VisualOrientation.Right ? ContentAlignment.MiddleRight : ContentAlignment.MiddleLeft;
                TextAlign = value == VisualOrientation.Right ? ContentAlignment.MiddleLeft : ContentAlignment.MiddleRight;
            }
        }
    }

    public class KryptonNumericUpDown : NumericUpDown { }

    public class KryptonLinkLabel : LinkLabel
    {
        public KryptonLinkLabel() { AutoSize = true; Values = new ContentValues(this); }
        public ContentValues Values { get; }
        public new event EventHandler LinkClicked;
        protected override void OnLinkClicked(LinkLabelLinkClickedEventArgs e)
        {
            base.OnLinkClicked(e);
            LinkClicked?.Invoke(this, e);
        }
    }

    /// <summary>A thin separator line.</summary>
    public class KryptonBorderEdge : Control
    {
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            e.Graphics.DrawLine(SystemPens.ControlDark, 0, 0, Math.Max(Width - 1, 0), 0);
        }
    }

    /// <summary>A button shown at the right end of a KryptonTextBox.</summary>
    public class ButtonSpecAny : System.ComponentModel.Component
    {
        public PaletteButtonSpecStyle Type { get; set; }
        public string UniqueName { get; set; }
        public string Text { get; set; }
        public event EventHandler Click;
        public void PerformClick() => Click?.Invoke(this, EventArgs.Empty);
    }

    public class ButtonSpecCollection : List<ButtonSpecAny>
    {
        readonly KryptonTextBox _owner;
        internal ButtonSpecCollection(KryptonTextBox owner) { _owner = owner; }
        /// <summary>
        /// Only Add and AddRange create a button, so Remove, Clear, Insert and the other List
        /// members change the list alone; Krypton keeps the shown buttons in step with the
        /// collection.
        /// </summary>
        public new void Add(ButtonSpecAny spec) { base.Add(spec); _owner.AddButton(spec); }
        public new void AddRange(IEnumerable<ButtonSpecAny> specs) { foreach (var spec in specs) Add(spec); }
    }

    public class KryptonTextBox : UserControl
    {
        readonly TextBox _box = new TextBox { Dock = DockStyle.Fill };
        public KryptonTextBox()
        {
            Controls.Add(_box);
            ButtonSpecs = new ButtonSpecCollection(this);
            _box.TextChanged += (s, e) => OnTextChanged(e);
        }
        public ButtonSpecCollection ButtonSpecs { get; }
        public override string Text { get => _box.Text; set => _box.Text = value; }

        internal void AddButton(ButtonSpecAny spec)
        {
            var button = new Button { Dock = DockStyle.Right, Width = 23, Text = spec.Type == PaletteButtonSpecStyle.Close ? "×" : spec.Text ?? "", TabStop = false };
            button.Click += (s, e) => spec.PerformClick();
            Controls.Add(button);
            _box.BringToFront();
        }
    }

    /// <summary>An entry of a KryptonListBox, shown by its ShortText.</summary>
    public class KryptonListItem
    {
        public KryptonListItem(string shortText) : this(shortText, "") { }
        public KryptonListItem(string shortText, string longText) { ShortText = shortText; LongText = longText; }
        public string ShortText { get; set; }
        public string LongText { get; set; }
        public object Tag { get; set; }
        public override string ToString() => ShortText;
    }

    public class KryptonListBox : ListBox
    {
        /// <summary>
        /// ItemStyle and StateCommon are only kept, so items draw as plain ListBox text from
        /// ToString, while Krypton draws them in the chosen style with long text and image.
        /// </summary>
        public ButtonStyle ItemStyle { get; set; }
        public ListStateCommon StateCommon { get; } = new ListStateCommon();

        /// <summary>Also re-reads each item's text, so a changed ShortText shows.</summary>
        public override void Refresh()
        {
            if (!_refreshing)
            {
                _refreshing = true; // Mono's RefreshItems calls Refresh again
                try { RefreshItems(); } finally { _refreshing = false; }
            }
            base.Refresh();
        }
        bool _refreshing;

        public class ListStateCommon { public ItemState Item { get; } = new ItemState(); }
        public class ItemState { public ItemContent Content { get; } = new ItemContent(); }
        public class ItemContent
        {
            public ContentAlign Image { get; } = new ContentAlign();
            public ContentAlign ShortText { get; } = new ContentAlign();
            public ContentAlign LongText { get; } = new ContentAlign();
        }
        public class ContentAlign
        {
            public PaletteRelativeAlign ImageH { get; set; }
            public PaletteRelativeAlign TextH { get; set; }
            public PaletteRelativeAlign TextV { get; set; }
            public PaletteRelativeAlign MultiLineH { get; set; }
        }
    }
}
