using System.Drawing;
using SOLVEREX.Libraries.GenXPlotCommon;
using Melvevan.Libraries.VelviTia;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes;

namespace GenXPlotIV
{
    public class LabelSettings : NotifyPropertyChangedHelper
    {
        public enum LabelPositionEnum
        {
            Top,
            Center,
            Bottom,
            Auto
        }
        public enum LabelOrientationEnum
        {
            Horizontal,
            VerticalTopToBottom,
            VerticalBottomToTop
        }
        public FontSettings _labelFont;
        private LabelPositionEnum _position;
        private LabelOrientationEnum _orientation;

        public LabelSettings()
        {
            LabelFont = new FontSettings(8, FontStyle.Regular);
        }
        public FontSettings LabelFont      { 
            get 
            { 
                return _labelFont; 
            } 
            set 
            {
                if (SetField(ref _labelFont, value, "LabelFont"))
                {
                    _labelFont.PropertyChanged += (s, e) => { OnPropertyChanged("LabelFont"); };
                }
            } 
        }
        public LabelPositionEnum Position      { get=> _position;      set =>SetField(ref _position, value);} 
        public LabelOrientationEnum Orientation { get => _orientation; set => SetField(ref _orientation, value); } 
    }
}
