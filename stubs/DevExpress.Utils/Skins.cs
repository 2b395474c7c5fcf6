// Stand-in for DevExpress skins and look-and-feel: settable names, no painting effect.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils.Svg;

namespace DevExpress.LookAndFeel
{
    public class UserLookAndFeel
    {
        public static UserLookAndFeel Default { get; } = new UserLookAndFeel();
        public string SkinName { get; set; } = "Basic";
        public string ActiveSvgPaletteName { get; set; } = "DefaultSkinPalette";
    }
    public static class LookAndFeelHelper { public static void ForceDefaultLookAndFeelChanged() { } }
    public static class DXSkinColors { public static class ForeColors { public static Color Information => SystemColors.HotTrack; } }
}

namespace DevExpress.Skins
{
    public static class SkinManager
    {
        public static void EnableFormSkins() { }
        public static void EnableMdiFormSkins() { }
    }
    public class Skin
    {
        public static string DefaultSkinPaletteName => "DefaultSkinPalette";
        public PaletteSet CustomSvgPalettes { get; } = new PaletteSet();
        public PaletteSet SvgPalettes { get; } = new PaletteSet();
        public class PaletteSet
        {
            readonly Dictionary<object, SvgPaletteSlot> map = new Dictionary<object, SvgPaletteSlot>();
            public SvgPaletteSlot this[object key] => map.TryGetValue(key ?? "", out var s) ? s : map[key ?? ""] = new SvgPaletteSlot { Name = key?.ToString() };
        }
    }
    public class SvgPaletteSlot : SvgPalette
    {
        public void SetCustomPalette(SvgPalette palette, bool update = true) { }
    }
    public static class CommonSkins
    {
        static readonly Dictionary<string, Skin> skins = new Dictionary<string, Skin>();
        public static Skin GetSkin(LookAndFeel.UserLookAndFeel lf) { var n = lf?.SkinName ?? ""; return skins.TryGetValue(n, out var s) ? s : skins[n] = new Skin(); }
    }
}

namespace DevExpress.Customization
{
    // Lists the palette names of the current skin; choosing one sets UserLookAndFeel.Default.ActiveSvgPaletteName.
    public class SvgSkinPaletteSelector : XtraEditors.XtraForm
    {
        public SvgSkinPaletteSelector(Form owner)
        {
            Owner = owner; Text = "Palette"; StartPosition = FormStartPosition.CenterParent; Size = new Size(260, 300);
            var l = new ListBox { Dock = DockStyle.Fill };
            l.Items.AddRange(new object[] { Skins.Skin.DefaultSkinPaletteName });
            l.SelectedItem = LookAndFeel.UserLookAndFeel.Default.ActiveSvgPaletteName;
            l.DoubleClick += (s, e) => { if (l.SelectedItem != null) LookAndFeel.UserLookAndFeel.Default.ActiveSvgPaletteName = (string)l.SelectedItem; DialogResult = DialogResult.OK; };
            Controls.Add(l);
        }
    }
}
