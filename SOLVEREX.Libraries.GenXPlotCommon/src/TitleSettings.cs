/*
 * The chart title: a custom text (empty means the plug-in's own title), whether it shows, and its
 * font. A change inside the font is raised as a TitleFont change.
 */
using System.Drawing;
using Melvevan.Libraries.VelviTia;

namespace SOLVEREX.Libraries.GenXPlotCommon
{
    public class TitleSettings : NotifyPropertyChangedHelper
    {
        private string _chartCustomTitle = "";
        private bool _showTitle = true;
        private FontSettings _titleFont;

        public TitleSettings()
        {
            TitleFont = new FontSettings(12, FontStyle.Bold);
        }

        public string ChartCustomTitle { get => _chartCustomTitle; set => SetField(ref _chartCustomTitle, value); }
        public bool ShowTitle { get => _showTitle; set => SetField(ref _showTitle, value); }

        public FontSettings TitleFont
        {
            get => _titleFont;
            set { if (SetField(ref _titleFont, value) && value != null) value.PropertyChanged += (s, e) => OnPropertyChanged(nameof(TitleFont)); }
        }
    }
}
