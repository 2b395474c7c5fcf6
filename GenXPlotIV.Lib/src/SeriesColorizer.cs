/*
 * Colors the points of a DevExpress chart series from a display attribute. When a point has a
 * single color key, the attribute's GetDataColor maps that key to a color and the palette is
 * ignored. The overloads for several keys and for aggregated points pass straight through to the
 * base colorizer.
 */
using System.Drawing;
using DevExpress.XtraCharts;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes;

namespace GenXPlotIV
{
    class SeriesColorizer : ColorObjectColorizer
    {
        private cDisplayAttribute _colorAttribute;

        public SeriesColorizer( cDisplayAttribute colorAttribute)
        {
            _colorAttribute = colorAttribute;
        }


        public override Color GetPointColor(object argument, object[] values, object colorKey, Palette palette)
        {
            return _colorAttribute.GetDataColor(colorKey);
        }

        public override Color GetPointColor(object argument, object[] values, object[] colorKeys, Palette palette)
        {
            return base.GetPointColor(argument, values, colorKeys, palette);
        }

        public override Color GetAggregatedPointColor(object argument, object[] values, SeriesPoint[] points, Palette palette)
        {
            return base.GetAggregatedPointColor(argument, values, points, palette);
        }
    }
}
