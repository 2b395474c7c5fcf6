/*
 * The chart legend: shown or not, the side of the chart it sits on, and whether it sits inside or
 * outside the plot area. It starts shown, below the plot, outside it.
 */
using Melvevan.Libraries.VelviTia;

namespace SOLVEREX.Libraries.GenXPlotCommon
{
    public class LegendSettings : NotifyPropertyChangedHelper
    {
        public enum AlignmentEnum { Top, Bottom, Left, Right }
        public enum PositionEnum { Inside, Outside }

        private bool _visible = true;
        private AlignmentEnum _alignment = AlignmentEnum.Bottom;
        private PositionEnum _position = PositionEnum.Outside;

        public bool Visible { get => _visible; set => SetField(ref _visible, value); }
        public AlignmentEnum Alignment { get => _alignment; set => SetField(ref _alignment, value); }
        public PositionEnum Position { get => _position; set => SetField(ref _position, value); }
    }
}
