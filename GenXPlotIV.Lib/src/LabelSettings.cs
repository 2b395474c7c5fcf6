/*
 * Holds the font, vertical position and orientation used for chart labels, with change
 * notification for each. The font is a nested settings object, and its own change events are
 * forwarded so that listeners on this object see any font edit as a "LabelFont" change.
 */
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
            // The default 8-point regular font is assigned through the property rather than the
            // field, so the forwarding handler is attached to it.
            LabelFont = new FontSettings(8, FontStyle.Regular);
        }
        public FontSettings LabelFont      { 
            get 
            { 
                return _labelFont; 
            } 
            set 
            {
                // The previous font is kept so its handler can be detached after the new one is
                // stored. Otherwise, edits to a replaced font would still raise "LabelFont" here.
                var old = _labelFont;
                if (SetField(ref _labelFont, value, "LabelFont"))
                {
                    if (old != null) old.PropertyChanged -= LabelFont_PropertyChanged;
                    _labelFont.PropertyChanged += LabelFont_PropertyChanged;
                }
            } 
        }

        private void LabelFont_PropertyChanged(object s, System.ComponentModel.PropertyChangedEventArgs e) => OnPropertyChanged("LabelFont");
        public LabelPositionEnum Position      { get=> _position;      set =>SetField(ref _position, value);} 
        public LabelOrientationEnum Orientation { get => _orientation; set => SetField(ref _orientation, value); } 
    }
}
