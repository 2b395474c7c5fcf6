/*
 * Represents one Y axis of a plot and the curves drawn against it. It creates its own UUID,
 * exposes its curves as tree children, and builds a display name from its title or its curve
 * attributes. It also raises OptionChanged for each flag that a new Options value changes.
 * AddNewCurveSetting adds curves, copying styling from a template or from the last curve.
 */
using System;
using System.Linq;
using Melvevan.Libraries.VelviTia;
using Melvevan.Libraries.VelviTia.Extensions;
using SOLVEREX.Libraries.GenXPlotCommon;
using SOLVEREX.Libraries.PlotAnythingCommon.PluginBase;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes;
using Newtonsoft.Json;
using System.ComponentModel;
using Newtonsoft.Json.Linq;

namespace GenXPlotIV
{
    public class YAxisProperties : AxisPropertiesBase, ISettingsTree<CurveProperties>
    {
        public BindingList<CurveProperties> Curves { get; set; }
        /// <summary>
        /// New axes start zero-based, visible and with a horizontal grid.
        /// </summary>
        private Enums.YAxisOptions _options = Enums.YAxisOptions.ZeroBased | Enums.YAxisOptions.Visible | Enums.YAxisOptions.HorizontalGrid;

        public delegate void OptionChangedEventHandler(object sender, Enums.YAxisOptions whichOption,bool isSet);
        public event OptionChangedEventHandler OptionChanged;

        private string _uuid;
        private int? _labelRotation;
        

        public YAxisProperties()
        {
            
            // The UUID is created once here and has no setter.
            _uuid = Guid.NewGuid().ToString();
            Curves = new BindingList<CurveProperties>();
        }

        /// <summary>
        /// Children returns the same list as Curves, and JsonIgnore keeps it from being serialized
        /// a second time.
        /// </summary>
        [JsonIgnore]
        public BindingList<CurveProperties> Children
        {
            get => Curves;
        }


        public string DisplayName
        {
            get
            {
                // With no title and no curves the name is "<<Untitled>>". Otherwise, curves that
                // have a main attribute contribute their display names, so "Temp" and "Pressure"
                // give "Temp & Pressure".
                if (String.IsNullOrEmpty(Title))
                    return Curves.Count == 0 ? "<<Untitled>>" : Curves.Where(x => x.Main.Attribute != null)
                        .Select(x => x.Main.Attribute.DisplayName).AsCharacterSeparated(" & ");
                else
                    return Title;
            }
        }

        public int ImageIndex => 0;
        public bool Enabled { get; set; }

        public bool HasAnyStringAttributes
        {
            get 
            {
                return Curves.Any(a => a.Main.Attribute is cStringAttribute);
            }
        }

        public string UUID
        {
            get => _uuid;
        }

        public int? LabelRotation
        {
            get => _labelRotation;
            set => SetField(ref _labelRotation, value);
        }

        public void SetFlag(Enums.YAxisOptions eFlag, bool bState)
        {
            Options = (Enums.YAxisOptions)((int)Options).SetFlag((int)eFlag, bState);
        } 

        public Enums.YAxisOptions Options
        {
            get => _options;
            set
            {
                // The change list is computed before SetField, because afterwards _options already
                // holds the new value and there would be nothing left to compare.
                var changedOptions = value.GetChangeList(_options);
                SetField(ref _options, value);
                // Each flag in the change list is reported together with whether the new value has
                // it set.
                foreach(var option in changedOptions)
                    OptionChanged?.Invoke(this, option, value.HasFlag(option));
            }
        }

        /// <summary>
        /// Public function used to add curves to curve settings and create new curvesettings based on the last one in the list.
        /// </summary>
        public CurveProperties AddNewCurveSetting(cDisplayAttribute mainAttribute, CurveProperties templateSettings)
        {
            CurveProperties CProp = new CurveProperties();
            CProp.Main.Attribute = mainAttribute;
            // An explicit template takes precedence, and without one the last existing curve is
            // used. On an empty axis, the new curve keeps its defaults apart from the main
            // attribute.
            if (templateSettings == null && Curves.Count > 0) templateSettings = Curves.LastOrDefault();

            if (templateSettings != null)
            {
                CProp.AggregateType = templateSettings.AggregateType;
                CProp.GraphType = templateSettings.GraphType;
                CProp.ShowMarkers = templateSettings.ShowMarkers;
                CProp.ShowPointLabels = templateSettings.ShowPointLabels;
                CProp.ShowStackedTotals = templateSettings.ShowStackedTotals;
                CProp.Stacked = templateSettings.Stacked;
                CProp.SortOrder = templateSettings.SortOrder;
                CProp.AssignedTrackIndex = templateSettings.AssignedTrackIndex;
                CProp.Color = templateSettings.Color;
                CProp.Symbol = templateSettings.Symbol;
                CProp.Size = templateSettings.Size;
                CProp.SizeAggregate = templateSettings.SizeAggregate;
            }
            // The new curve is appended at the end, so it becomes the template for the next call
            // that passes no template.
            Curves.Add(CProp);
            return CProp;
        }
    }
}
