/*
 * Describes one chart series made from a curve: a key for the curve and its colour/symbol split, a
 * legend name, and the colour, marker and track used to draw it. Instances come only from the
 * static factories. Every factory except Create passes the default marker and no track index.
 */
using DevExpress.XtraCharts;
using SOLVEREX.Libraries.PlotAnythingCommon.PluginBase;
using System.Drawing;

namespace GenXPlotIV
{
    public class DataDescription
    {
        /// <summary>
        /// Marker value passed by every factory except Create.
        /// </summary>
        const int DEFAULT_SYMBOL = 4;
        /// <summary>
        /// Key examples for curve UUID U: colour A and symbol 1 give U_A_1, colour only gives U_A,
        /// and symbol only gives U_1. DisplayName uses only the split values, such as "A | 1", and
        /// falls back to the curve's display name when there is no split.
        /// </summary>
        private DataDescription(CurveProperties curveSetting, object colorData, object symbolData, Color commonColor, object symbol, int? trackIndex)
        {
            if (colorData == null && symbolData == null) Key = curveSetting.UUID ?? "";
            else if (colorData != null && symbolData == null) Key = string.Format("{0}_{1}", curveSetting.UUID, colorData);
            else if (colorData == null && symbolData != null) Key = string.Format("{0}_{1}", curveSetting.UUID, symbolData);
            else Key = string.Format("{0}_{1}_{2}", curveSetting.UUID, colorData, symbolData);

            if (colorData == null && symbolData == null) DisplayName = curveSetting.DisplayName;
            else if (colorData != null && symbolData == null) DisplayName = string.Format("{0}", colorData);
            else if (colorData == null && symbolData != null) DisplayName = string.Format("{0}", symbolData);
            else DisplayName = string.Format("{0} | {1}", colorData, symbolData);

            SourceCurveUUID = curveSetting.UUID;
            ColorData = colorData;
            SymbolData = symbolData;
            CommonColor = commonColor;
            TrackIndex = trackIndex;
            Symbol = symbol;
        }

        public string Key { get; private set; }
        public string SourceCurveUUID { get; private set; }
        public object ColorData { get; private set; }
        public object SymbolData { get; private set; }
        public Color CommonColor { get; private set; }
        public int? TrackIndex { get; private set; }
        public object Symbol { get; private set; }
        public string DisplayName { get; private set; }

        /// <summary>
        /// The only factory that passes a symbol and track index through unchanged; GatherAllData
        /// uses it for symbol splits.
        /// </summary>
        public static DataDescription Create(CurveProperties curveSetting, object colorData, object symbolData, Color commonColor, object symbol, int? trackIndex) => new DataDescription(curveSetting, colorData, symbolData, commonColor, symbol, trackIndex);
        public static DataDescription CreateBasic(CurveProperties curveSetting) => new DataDescription(curveSetting, null, null, Color.Empty, DEFAULT_SYMBOL, null);
        public static DataDescription CreateBasic(CurveProperties curveSetting, Color commonColor) => new DataDescription(curveSetting, null, null, commonColor, DEFAULT_SYMBOL, null);
        public static DataDescription CreateColor(CurveProperties curveSetting, object colorData, Color commonColor) => new DataDescription(curveSetting, colorData, null, commonColor, DEFAULT_SYMBOL, null);
    }
}
