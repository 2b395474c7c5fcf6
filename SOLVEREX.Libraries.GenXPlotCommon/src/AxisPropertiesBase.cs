/*
 * What the X and Y axes share: a custom title (empty means the attribute's name), its font, and an
 * optional fixed range (a null Min or Max leaves that end automatic). The copy constructor copies
 * the values, the font included, into new objects.
 */
using System.Drawing;
using Melvevan.Libraries.VelviTia;

namespace SOLVEREX.Libraries.GenXPlotCommon
{
    public class AxisPropertiesBase : NotifyPropertyChangedHelper
    {
        private string _title = "";
        private FontSettings _titleFont;
        private double? _min;
        private double? _max;

        public AxisPropertiesBase()
        {
            TitleFont = new FontSettings(10, FontStyle.Bold);
        }

        public AxisPropertiesBase(AxisPropertiesBase oObject) : this()
        {
            Title = oObject.Title;
            TitleFont = new FontSettings(oObject.TitleFont.Size, oObject.TitleFont.Style) { Family = oObject.TitleFont.Family };
            Min = oObject.Min;
            Max = oObject.Max;
        }

        public string Title { get => _title; set => SetField(ref _title, value); }

        public FontSettings TitleFont
        {
            get => _titleFont;
            set { if (SetField(ref _titleFont, value) && value != null) value.PropertyChanged += (s, e) => OnPropertyChanged(nameof(TitleFont)); }
        }

        public double? Min { get => _min; set => SetField(ref _min, value); }
        public double? Max { get => _max; set => SetField(ref _max, value); }
    }
}
