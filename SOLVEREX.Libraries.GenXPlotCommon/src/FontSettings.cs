/*
 * A font kept as plain values (family, size, style) so that templates store it as JSON; GetFont
 * makes the GDI+ font, optionally with another style.
 */
using System.Drawing;
using Melvevan.Libraries.VelviTia;

namespace SOLVEREX.Libraries.GenXPlotCommon
{
    public class FontSettings : NotifyPropertyChangedHelper
    {
        private string _family = "Tahoma";
        private int _size = 10;
        private FontStyle _style = FontStyle.Regular;

        public FontSettings()
        {
        }

        public FontSettings(int size, FontStyle style)
        {
            _size = size;
            _style = style;
        }

        public string Family { get => _family; set => SetField(ref _family, value); }
        public int Size { get => _size; set => SetField(ref _size, value); }
        public FontStyle Style { get => _style; set => SetField(ref _style, value); }

        public Font GetFont() => GetFont(Style);

        public Font GetFont(FontStyle style) => new Font(string.IsNullOrEmpty(Family) ? "Tahoma" : Family, Size, style);
    }
}
