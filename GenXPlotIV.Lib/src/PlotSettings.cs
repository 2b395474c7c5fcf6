/*
 * Top-level plot configuration: one X axis, a list of Y axes that each hold curves, legend and
 * label settings, and display switches. The nested settings objects and the Y axis list forward
 * their change events, so edits below them raise a change notification on this object. Callers
 * flatten the curves with GetYAxisSettings or GetMainAttributes. They then call
 * ConfigureAxisDataManager once per curve, which loads a data manager with the shared X and sort
 * attributes plus that curve's own attributes.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.ComponentModel;
using Melvevan.Libraries.VelviTia;
using SOLVEREX.Libraries.GenXPlotCommon;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes;
using GenXPlotIV.Trends;
using Newtonsoft.Json;
using SOLVEREX.Libraries.PlotAnythingCommon.PluginBase;

namespace GenXPlotIV
{
    public class PlotSettings : PlotSettingsBase
    {
        public BindingList<YAxisProperties> YAxes { get; set; }
        public int? VERSION = 4;
        private XAxisSettings _xAxis;
        private LegendSettings _legendSettings;
        private LabelSettings _labelSettings;
        private bool _showCrosshairs;
        private bool _rotated;
        private bool _showRange = true;
        public PlotSettings()
        {
            
            // The defaults are assigned through the properties so the forwarding handlers are
            // attached to the objects created here.
            XAxis = new XAxisSettings();
            YAxes = new BindingList<YAxisProperties>();
            // Any ListChanged event on the Y axis list, such as adding or removing an axis, is
            // reported as a "YAxes" change.
            YAxes.ListChanged += (s, p) => OnPropertyChanged("YAxes");
            LabelSettings = new LabelSettings();
            LegendSettings = new LegendSettings();
        }

        /// <summary>
        /// When a new X axis object is stored, its changes are re-raised on this object. The legend
        /// and label settings below follow the same pattern.
        /// </summary>
        public XAxisSettings XAxis      { get => _xAxis;        set { if (SetField(ref _xAxis, value)) _xAxis.PropertyChanged += (s, e) => OnPropertyChanged(); } }
        public LegendSettings LegendSettings { get => _legendSettings; set { if (SetField(ref _legendSettings, value)) _legendSettings.PropertyChanged += (s, e) => OnPropertyChanged(); }  }
        public LabelSettings LabelSettings { get => _labelSettings; set { if (SetField(ref _labelSettings, value)) _labelSettings.PropertyChanged += (s, e) => OnPropertyChanged(); }  }
        public bool ShowCrosshairs      { get => _showCrosshairs;   set => SetField(ref _showCrosshairs, value); }
        public bool Rotated             { get => _rotated;          set => SetField(ref _rotated, value); }
        public bool ShowRange           { get => _showRange;        set => SetField(ref _showRange, value); }

        public List<PlotAttributeSetting> GetMainAttributes()
        {
            List<PlotAttributeSetting> oList = new List<PlotAttributeSetting>();
            // The result follows the axis list order, then each axis's curve order, matching
            // GetYAxisSettings. For example, axes [A: c1, c2] and [B: c3] give the main attributes
            // of c1, c2 and c3, in that order.
            foreach (YAxisProperties YAxis in YAxes)
            {
                foreach (CurveProperties Curve in YAxis.Curves)
                {
                    oList.Add(Curve.Main);
                }
            }
            return oList;
        }

        // Generate the YSetting sets in the order top-to-bottom, left-to-right
        public List<CurveProperties> GetYAxisSettings()
        {
            List<CurveProperties> lstYSettings = new List<CurveProperties>();
            foreach (YAxisProperties YAxis in YAxes)
                lstYSettings.AddRange(YAxis.Curves);
            return lstYSettings;
        }

        public void ConfigureAxisDataManager(AxisDataManager oAxisDataMain, CurveProperties oYSettings)
        {
            // Clearing first makes each call start from an empty attribute set instead of adding
            // to the attributes from an earlier curve.
            oAxisDataMain.ClearAllAttributes();
            // X and Sort come from the shared X axis and are registered on every call, whichever
            // curve is passed.
            oAxisDataMain.CreatePlotAttribute("X", XAxis.Main.Attribute, XAxis.Main.FilterDefinition, XAxis.Main.ApplyLocalFilter);
            oAxisDataMain.CreatePlotAttribute("Sort", XAxis.Sort.Attribute, XAxis.Sort.FilterDefinition, XAxis.Sort.ApplyLocalFilter);
            oAxisDataMain.SortOrder = XAxis.SortOrder;
            oAxisDataMain.SortAggregateType = XAxis.SortAggregateType;
            
            // ToList gives the manager its own list, so later additions or removals in the curve's
            // Trends do not change it.
            oAxisDataMain.Trends = oYSettings.Trends.ToList();

            oAxisDataMain.JITSQLFilter = JITFilter;
            foreach (PlotAttributeSetting oAddlFilter in AdditionalFilters)
            {
            }
            
            // Supply config data for each data subset responsible.
            oAxisDataMain.CreatePlotAttribute("Y", oYSettings.Main.Attribute, oYSettings.Main.FilterDefinition, oYSettings.Main.ApplyLocalFilter);
            // Color, Symbol and Size are registered on every call, each taking whatever attribute
            // the curve setting holds.
            oAxisDataMain.CreatePlotAttribute("Color", oYSettings.Color.Attribute, oYSettings.Color.FilterDefinition, oYSettings.Color.ApplyLocalFilter);
            oAxisDataMain.CreatePlotAttribute("Symbol", oYSettings.Symbol.Attribute, oYSettings.Symbol.FilterDefinition, oYSettings.Symbol.ApplyLocalFilter);
            oAxisDataMain.CreatePlotAttribute("Size", oYSettings.Size.Attribute, oYSettings.Size.FilterDefinition, oYSettings.Size.ApplyLocalFilter);
            
            oAxisDataMain.YAggregateType = oYSettings.AggregateType;
            oAxisDataMain.YSortOrder = oYSettings.SortOrder;
            oAxisDataMain.SizeAggregateType = oYSettings.SizeAggregate;
            // Records which curve the manager was configured from, by that curve's UUID.
            oAxisDataMain.SourceCurveUUID = oYSettings.UUID;
        }
    }
}
