/*
 * Turns query rows for one curve into chart series. The base class runs a query built from the
 * select, group and sort strings below, and each row becomes a PlotDataResult. GatherAllData then
 * splits those rows into one series per distinct colour value, symbol value, or colour and symbol
 * pair, and stores each series in ManagedData keyed by a DataDescription. InitializeDelegates must
 * be called before GatherAllData. The callbacks it supplies turn raw values into a chart colour
 * and a marker, and announce when the series are ready.
 */
using Melvevan.Libraries.VelviTia;
using Melvevan.Libraries.VelviTia.Extensions;
using SOLVEREX.Libraries.GenXPlotCommon;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources;
using SOLVEREX.Libraries.PlotAnythingCommon.PluginBase;
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using static GenXPlotIV.AxisDataManager;

namespace GenXPlotIV
{
    public class AxisDataManager : CommonPlotDataManager
    {
        /// <summary>
        /// Only GatherAllData adds entries and nothing shown removes them, so each call adds to
        /// what earlier calls stored.
        /// </summary>
        private Dictionary<DataDescription, IEnumerable<PlotDataResult>> _managedPlotData;
        /// <summary>
        /// Full row set from the last GatherAllData. The series in ManagedData are deferred Where
        /// filters over it, so they are evaluated only when enumerated.
        /// </summary>
        private IEnumerable<PlotDataResult> _currentPlotData;
        /// <summary>
        /// Set by InitializeDelegates: map a raw colour value to a chart colour, map a raw symbol
        /// value to a marker, and announce that ManagedData is filled.
        /// </summary>
        private Func<CurveProperties, object, Color> _getDataColor;
        private Func<CurveProperties, object, object> _getDataSymbol;
        private Action<AxisDataManager> _dataAvailable;


        public delegate void GetDataColorHandler(CurveProperties curveSetting, object colorData);
        public delegate void GetDataSymbolHandler(CurveProperties curveSetting, object symbolData);



        /// <summary>
        /// Direction of the Sort column, used only when a sort attribute is set and the X attribute
        /// allows custom sorting.
        /// </summary>
        public EnumsBase.SortOrderEnum SortOrder { get; set; }
        public EnumsBase.AggregateType SizeAggregateType { get; set; }
        public EnumsBase.AggregateType SortAggregateType { get; set; }

        public List<Trends.BaseLineTrend> Trends { get; set; }
        public event GetDataColorHandler GetDataColor;
        public event GetDataSymbolHandler GetDataSymbol;
        
        public AxisDataManager(DataSourceManager oDataMan, string sTableName, string column) : base(oDataMan, sTableName, column)
        {
            _managedPlotData = new Dictionary<DataDescription, IEnumerable<PlotDataResult>>();

        }

        /// <summary>
        /// Must run before GatherAllData, which throws if either of the first two callbacks is
        /// null; dataAvailable may stay null.
        /// </summary>
        public void InitializeDelegates( Func<CurveProperties, object, Color> getDataColor, Func<CurveProperties, object, object> getDataSymbol, Action<AxisDataManager> dataAvailable)
        {
            _getDataColor = getDataColor;
            _getDataSymbol = getDataSymbol;
            _dataAvailable = dataAvailable;
        }

        /// <summary>
        /// Each looks its attribute up by name on every access and is null when no attribute of
        /// that role is assigned. That null case decides the hidden columns and the sort keys
        /// below.
        /// </summary>
        public cDisplayAttribute ColorAttribute => FindAttribute("Color");
        public cDisplayAttribute SymbolAttribute => FindAttribute("Symbol");
        public cDisplayAttribute SizeAttribute => FindAttribute("Size");
        public Dictionary<DataDescription, IEnumerable<PlotDataResult>> ManagedData => _managedPlotData;
        public IEnumerable<PlotDataResult> CurrentPlotData => _currentPlotData;

        public string SourceCurveUUID { get; set; }

        /// <summary>
        /// Y, Sort and Size captions carry their aggregate type, while X, Color and Symbol are
        /// never aggregated. Color, Symbol and Size are hidden when no attribute of that role is
        /// set, so unused columns don't show.
        /// </summary>
        protected override void InternalCustomizeTable(DataTable dt)
        {
            SetTableCaption(dt, "X", XAttribute, EnumsBase.AggregateType.None);
            SetTableCaption(dt, "Y", YAttribute, m_eYAggregateType);
            SetTableCaption(dt, "Qty", "Quantity");
            SetTableCaption(dt, "Sort", SortAttribute, SortAggregateType);
            SetTableCaption(dt, "Color", FindAttribute("Color"), EnumsBase.AggregateType.None);
            SetTableCaption(dt, "Symbol", FindAttribute("Symbol"), EnumsBase.AggregateType.None);
            SetTableCaption(dt, "Size", FindAttribute("Size"), SizeAggregateType);

            if (ColorAttribute == null) dt.Columns["Color"].ColumnMapping = MappingType.Hidden;
            if (SymbolAttribute == null) dt.Columns["Symbol"].ColumnMapping = MappingType.Hidden;
            if (SizeAttribute == null) dt.Columns["Size"].ColumnMapping = MappingType.Hidden;
        }

        /// <summary>
        /// Supplies the stats object that also tracks the Color, Symbol and Size attributes.
        /// </summary>
        protected override cPlotStatsBase GetPlotStatsObject() => new cPlotStats();

        /// <summary>
        /// PK must convert to Int64, and each named key must exist in rowData.
        /// </summary>
        protected override IPlotDataResult CreatePlotDataResult(Dictionary<string, object> rowData)
        {
            return new PlotDataResult(Convert.ToInt64(rowData["PK"]), rowData["X"], rowData["Y"], rowData["Qty"], rowData["Sort"], rowData["Color"], rowData["Symbol"], rowData["Size"]);
        }

        /// <summary>
        /// Splits rows into series by whether the curve settings use colour, symbol, both or
        /// neither. Rows are read from oAxisDataManager, but series are stored in this instance.
        /// Example: colours A and B with symbols 1 and 2 give four series keyed U_A_1, U_A_2, U_B_1
        /// and U_B_2, where U is the curve UUID. Each series keeps the rows matching both values,
        /// and a pair with no rows still gets an empty series.
        /// </summary>
        public void GatherAllData(CurveProperties curveSetting, AxisDataManager oAxisDataManager)
        {
            if (_getDataColor == null || _getDataSymbol == null)
            {
                throw new ApplicationException("Helper Delgates have not been set. Cannot determine Colors or Symbols");
            }

            bool useColor = curveSetting.Color.Attribute != null;
            bool useSymbol = curveSetting.Symbol.Attribute != null;

            _currentPlotData = oAxisDataManager.GetPlotData<PlotDataResult>();
            IEnumerable<object> xData = oAxisDataManager.GetPlotDataDistinctValues("X");
            IEnumerable<object> colorData = oAxisDataManager.GetPlotDataDistinctValues("Color");
            IEnumerable<object> symbolData = oAxisDataManager.GetPlotDataDistinctValues("Symbol");

            // Neither split applies, so one series holds every row, drawn in the main attribute's
            // default colour.
            if(!useColor && !useSymbol)
            {
                Color commonColor = System.Drawing.Color.Empty;
                if(curveSetting.Color.Attribute == null) commonColor = curveSetting.Main.Attribute.DefaultColor;
                DataDescription dataFetch = DataDescription.CreateBasic(curveSetting, commonColor);
                _managedPlotData.Add(dataFetch, _currentPlotData);
            }
            else if(useColor && !useSymbol)
            {
                // One series per distinct colour value. The loop variable is fresh on each
                // iteration, so each deferred filter keeps its own value.
                foreach (object color in colorData)
                {
                    IEnumerable<PlotDataResult> predicatedResults = _currentPlotData.Where(d => d.Color.Equals(color));
                    Color commonColor = _getDataColor(curveSetting, color);
                    int? trackIndex = curveSetting.Color.Attribute?.GetDataTrackIndex(color);
                    DataDescription dataFetch = DataDescription.CreateColor(curveSetting, color, commonColor);
                    _managedPlotData.Add(dataFetch, predicatedResults);
                }
            }
            else if(!useColor && useSymbol)
            {
                // One series per distinct symbol value, all in the main attribute's default
                // colour, with the track index taken from the symbol attribute.
                foreach (object symbol in symbolData)
                {
                    IEnumerable<PlotDataResult> predicatedResults = _currentPlotData.Where(d => d.Symbol.Equals(symbol));
                    object plotSymbol = _getDataSymbol(curveSetting, symbol);
                    int? trackIndex = curveSetting.Symbol.Attribute?.GetDataTrackIndex(symbol);
                    DataDescription dataFetch = DataDescription.Create(curveSetting, null, symbol, curveSetting.Main.Attribute.DefaultColor, plotSymbol, trackIndex);
                    _managedPlotData.Add(dataFetch, predicatedResults);
                }
            }
            else
            {
                // Both splits apply. Colour and track index are worked out once per colour and
                // reused for every symbol under it.
                foreach (object color in colorData)
                {
                    IEnumerable<PlotDataResult> predicatedResults = _currentPlotData.Where(d => d.Color.Equals(color));
                    Color commonColor = _getDataColor(curveSetting, color);
                    int? trackIndex = curveSetting.Color.Attribute?.GetDataTrackIndex(color);
                    foreach (object symbol in symbolData)
                    {
                        IEnumerable<PlotDataResult> predicatedResults2 = predicatedResults.Where(d => d.Symbol.Equals(symbol));
                        object plotSymbol = _getDataSymbol(curveSetting, symbol);
                        DataDescription dataFetch = DataDescription.Create(curveSetting, color, symbol, commonColor, plotSymbol, trackIndex);
                        _managedPlotData.Add(dataFetch, predicatedResults2);
                    }
                }
            }
            // Raised only after every series is added, so a handler sees the complete ManagedData.
            _dataAvailable?.Invoke(this);
        }

        /// <summary>
        /// Attributes whose values classify the rows; Sort and Size are not among them.
        /// </summary>
        protected override cDisplayAttribute[] GetClassificationAttributes()
        {
            return new cDisplayAttribute[] {
                FindAttribute("X"),
                FindAttribute("Y"),
                FindAttribute("Color"),
                FindAttribute("Symbol")
            };
        }


        /// <summary>
        /// Builds the select list with the aliases X, Y, Qty, Color, Symbol and Size, the same keys
        /// CreatePlotDataResult reads. Qty counts Y only when Y is aggregated; otherwise it is
        /// selected with no attribute.
        /// </summary>
        protected override string GetSelectString()
        {
            List<string> lstString = new List<string>();
            GetSelect(lstString, XAttribute, EnumsBase.AggregateType.None, "X");
            GetSelect(lstString, YAttribute, m_eYAggregateType, "Y");
            if (m_eYAggregateType != EnumsBase.AggregateType.None)
                GetSelect(lstString, YAttribute, EnumsBase.AggregateType.Count, "Qty");
            else GetSelect(lstString, null, EnumsBase.AggregateType.None, "Qty");
            GetSelect(lstString, FindAttribute("Color"), EnumsBase.AggregateType.None, "Color");
            GetSelect(lstString, FindAttribute("Symbol"), EnumsBase.AggregateType.None, "Symbol");
            GetSelect(lstString, FindAttribute("Size"), SizeAggregateType, "Size");

            return lstString.AsCommaSeparated();
        }

        /// <summary>
        /// Adds a leading comma only when sSelect already has text. With no sort attribute it
        /// selects null [Sort], so every row still has a Sort value.
        /// </summary>
        protected override string GetSortSelect(string sSelect, string sFilter)
        {
            string sSort = "";

            string sSortText = "";
            
            if (SortAttribute != null)
                sSortText = GetAggregateText(SortAttribute, SortAggregateType, "Sort");
            else sSortText = "null [Sort]";
            if (String.IsNullOrEmpty(sSelect)) sSort += sSortText;
            else sSort += "," + sSortText;
            return sSort;
        }

        /// <summary>
        /// X is grouped unless Y is unaggregated and there is neither a colour nor a symbol
        /// attribute. Example: Y None with Color set groups by X and Color, while Y None with no
        /// colour or symbol leaves X out of the grouping.
        /// </summary>
        protected override string GetGroupByString()
        {
            List<string> lstString = new List<string>();
            cDisplayAttribute oColor = FindAttribute("Color");
            cDisplayAttribute oSymbol = FindAttribute("Symbol");
            if(!(m_eYAggregateType == EnumsBase.AggregateType.None && oColor == null) || oSymbol != null) GetGroupBy(lstString, XAttribute);
            GetGroupBy(lstString, oColor);
            GetGroupBy(lstString, oSymbol);

            return lstString.AsCommaSeparated();
        }


        /// <summary>
        /// A sort attribute wins only when X allows custom sorting; otherwise rows order by Color,
        /// then Symbol, then Y when a Y sort is set. If nothing was added, the rows fall back to X
        /// ascending by its column name, so the clause is never empty.
        /// </summary>
        protected override string GetSortString()
        {
            List<string> lstString = new List<string>();
            if (SortAttribute != null && AllowCustomXSort) 
                lstString.Add(GetSortBy("Sort", SortOrder));
            else
            {
                if (ColorAttribute != null) lstString.Add(GetSortBy("Color", EnumsBase.SortOrderEnum.Ascending));
                if (SymbolAttribute != null) lstString.Add("[Symbol] ASC");
                if (m_eYSortType != EnumsBase.SortOrderEnum.None) lstString.Add(GetSortBy("Y", m_eYSortType));
            }
            if (!lstString.Any())
                lstString.Add("[" + ((cDisplayAttribute)XAttribute).ColumnName + "] ASC");
            return lstString.AsCommaSeparated() + Environment.NewLine;
        }

        /// <summary>
        /// A date X axis ignores any sort attribute and keeps the default ordering.
        /// </summary>
        internal bool AllowCustomXSort => !(XAttribute is cDateAttribute);
    }

}
