// Stand-in for DevExpress.XtraEditors.Repository and .Controls: editor settings objects shared by editors, bars and grids.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;

namespace DevExpress.XtraEditors.Controls
{
    public enum BorderStyles { Default, NoBorder, Simple }
    public enum ButtonPredefines { Glyph, Close, Right, Left, Up, Down, Ellipsis, Combo, DropDown, OK, Delete, Plus, Minus, Clear }
    public enum CheckBoxStyle { Default, SvgToggle3 }
    public enum EditValueChangedFiringMode { Default, Buffered }
    public enum PaintStyles { Default, Light }
    public enum TextEditStyles { Standard, DisableTextEditor, HideTextEditor }

    // A collection that tells its owner about every change.
    public class NotifyList<T> : Collection<T>
    {
        internal event Action Changed;
        public void AddRange(IEnumerable<T> items) { foreach (var i in items) Items.Add(i); Changed?.Invoke(); }
        protected override void InsertItem(int index, T item) { base.InsertItem(index, item); Changed?.Invoke(); }
        protected override void SetItem(int index, T item) { base.SetItem(index, item); Changed?.Invoke(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); Changed?.Invoke(); }
        protected override void ClearItems() { base.ClearItems(); Changed?.Invoke(); }
    }
    public class ComboBoxItemCollection : NotifyList<object> { }
    public class EditorButtonCollection : NotifyList<EditorButton> { }

    public class EditorButtonImageOptions : ImageOptions { }
    public class EditorButton
    {
        public EditorButton() : this(ButtonPredefines.Combo) { }
        public EditorButton(ButtonPredefines kind) { Kind = kind; }
        public EditorButton(ButtonPredefines kind, string caption, int width, bool enabled, bool visible, bool isLeft, EditorButtonImageOptions imageOptions,
            KeyShortcut shortcut, AppearanceObject appearance, AppearanceObject appearanceHovered, AppearanceObject appearancePressed, AppearanceObject appearanceDisabled,
            string toolTip, object tag, object superTip, ToolTipAnchor toolTipAnchor) : this(kind)
        { Caption = caption; Width = width; Enabled = enabled; Visible = visible; ImageOptions = imageOptions ?? new EditorButtonImageOptions(); ToolTip = toolTip; Tag = tag; }
        public ButtonPredefines Kind { get; set; }
        public string Caption { get; set; } = "";
        public int Width { get; set; } = -1;
        public bool Enabled { get; set; } = true;
        public bool Visible { get; set; } = true;
        public string ToolTip { get; set; }
        public object Tag { get; set; }
        public EditorButtonImageOptions ImageOptions { get; set; } = new EditorButtonImageOptions();
        internal string Glyph => Caption is { Length: > 0 } ? Caption : Kind switch
        {
            ButtonPredefines.Ellipsis => "...", ButtonPredefines.Combo or ButtonPredefines.DropDown or ButtonPredefines.Down => "▾",
            ButtonPredefines.Close or ButtonPredefines.Delete or ButtonPredefines.Clear => "×", ButtonPredefines.Plus => "+", ButtonPredefines.Minus => "-",
            ButtonPredefines.OK => "OK", ButtonPredefines.Up => "▴", ButtonPredefines.Left => "◂", ButtonPredefines.Right => "▸", _ => ""
        };
    }

    public class CustomDisplayTextEventArgs : EventArgs { public string DisplayText { get; set; } }
    public class ButtonPressedEventArgs : EventArgs { public ButtonPressedEventArgs(EditorButton button) { Button = button; } public EditorButton Button { get; } }
    public delegate void ButtonPressedEventHandler(object sender, ButtonPressedEventArgs e);
    public class ItemCheckEventArgs : EventArgs { public ItemCheckEventArgs(int index, CheckState state) { Index = index; State = state; } public int Index { get; } public CheckState State { get; } }
    public delegate void ItemCheckEventHandler(object sender, ItemCheckEventArgs e);
    public class GetItemEnabledEventArgs : EventArgs { public GetItemEnabledEventArgs(int index) { Index = index; } public int Index { get; } public bool Enabled { get; set; } = true; }
    public delegate void GetItemEnabledEventHandler(object sender, GetItemEnabledEventArgs e);
}

namespace DevExpress.XtraEditors.Repository
{
    using DevExpress.XtraEditors.Controls;

    public enum TrackBarAutoSizeMode { Default, Horizontal }
    public class TrackBarLabel { public string Label { get; set; } public int Value { get; set; } }

    public class RepositoryItem : Component, ISupportInitialize
    {
        bool readOnly;
        internal BaseEdit OwnerEdit;
        public string Name { get; set; }
        public bool AutoHeight { get; set; } = true;
        public bool ReadOnly { get => readOnly; set { readOnly = value; Changed(); } }
        public event EventHandler EditValueChanged;
        protected void Changed() => OwnerEdit?.ApplyProperties();
        public void RaiseEditValueChanged(object sender) => EditValueChanged?.Invoke(sender, EventArgs.Empty);
        public void BeginInit() { }
        public void EndInit() => Changed();
    }
    public class RepositoryItemCollection : List<RepositoryItem> { }

    public class MaskSettings { public void Set(string name, object value) { } }
    public class RepositoryItemTextEdit : RepositoryItem
    {
        public DefaultBoolean AllowNullInput { get; set; }
        public FormatInfo DisplayFormat { get; } = new FormatInfo();
        public FormatInfo EditFormat { get; } = new FormatInfo();
        public bool UseReadOnlyAppearance { get; set; } = true;
        public MaskSettings MaskSettings { get; } = new MaskSettings();
        public int EditValueChangedDelay { get; set; }
    }
    public class RepositoryItemButtonEdit : RepositoryItemTextEdit
    {
        TextEditStyles style;
        public RepositoryItemButtonEdit() { Buttons.Changed += Changed; }
        public EditorButtonCollection Buttons { get; } = new EditorButtonCollection();
        public BorderStyles ButtonsStyle { get; set; }
        public TextEditStyles TextEditStyle { get => style; set { style = value; Changed(); } }
        public event ButtonPressedEventHandler ButtonClick;
        public void RaiseButtonClick(object sender, ButtonPressedEventArgs e) => ButtonClick?.Invoke(sender, e);
    }
    public class RepositoryItemComboBox : RepositoryItemButtonEdit
    {
        public RepositoryItemComboBox() { Items.Changed += Changed; }
        public ComboBoxItemCollection Items { get; } = new ComboBoxItemCollection();
        public int DropDownItemHeight { get; set; }
    }
    public class RepositoryItemFontEdit : RepositoryItemComboBox { public AppearanceObject AppearanceDropDown { get; } = new AppearanceObject(); }
    public class RepositoryItemSpinEdit : RepositoryItemButtonEdit
    {
        decimal min, max; bool isFloat = true;
        public decimal MinValue { get => min; set { min = value; Changed(); } }
        public decimal MaxValue { get => max; set { max = value; Changed(); } }
        public bool IsFloatValue { get => isFloat; set { isFloat = value; Changed(); } }
    }
    public class RepositoryItemColorPickEdit : RepositoryItemButtonEdit
    {
        public Color AutomaticColor { get; set; } = Color.Black;
        public event EventHandler<CustomDisplayTextEventArgs> CustomDisplayText;
    }
    public class RepositoryItemCheckEdit : RepositoryItem
    {
        string caption = "";
        public string Caption { get => caption; set { caption = value; Changed(); } }
        public CheckBoxOptions CheckBoxOptions { get; } = new CheckBoxOptions();
        public CheckEditImageOptions ImageOptions { get; } = new CheckEditImageOptions();
    }
    public class CheckBoxOptions { public CheckBoxStyle Style { get; set; } public Color SvgColorChecked { get; set; } public Color SvgColorUnchecked { get; set; } public Size SvgImageSize { get; set; } }
    public class CheckEditImageOptions : ImageOptions { public Utils.Svg.SvgImage SvgImageChecked { get; set; } }
    public class RepositoryItemToggleSwitch : RepositoryItemCheckEdit
    {
        string on = "On", off = "Off";
        public string OnText { get => on; set { on = value; Changed(); } }
        public string OffText { get => off; set { off = value; Changed(); } }
    }
    public class RepositoryItemTrackBar : RepositoryItem
    {
        int min, max = 10, freq = 1; TickStyle tick = TickStyle.BottomRight;
        public RepositoryItemTrackBar() { Labels.Changed += Changed; }
        public int Minimum { get => min; set { min = value; Changed(); } }
        public int Maximum { get => max; set { max = value; Changed(); } }
        public int TickFrequency { get => freq; set { freq = value; Changed(); } }
        public TickStyle TickStyle { get => tick; set { tick = value; Changed(); } }
        public bool ShowLabels { get; set; }
        public NotifyList<TrackBarLabel> Labels { get; } = new NotifyList<TrackBarLabel>();
        public AppearanceObject LabelAppearance { get; } = new AppearanceObject();
        public TrackBarAutoSizeMode AutoSizeMode { get; set; }
        public EditValueChangedFiringMode EditValueChangedFiringMode { get; set; }
    }
    public class RepositoryItemProgressBar : RepositoryItem
    {
        public int Maximum { get; set; } = 100;
        public Color StartColor { get; set; }
        public Color EndColor { get; set; }
        public bool PercentView { get; set; } = true;
        public bool ShowTitle { get; set; }
    }
    public class RepositoryItemPictureEdit : RepositoryItem { }
    public class RepositoryItemRadioGroup : RepositoryItem { }
}
