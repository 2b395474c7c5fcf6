/*
 * Holds one curve's settings and raises change notifications, so that listeners can react. Each of
 * the four attribute slots forwards its own changes as a change of Main, Color, Symbol or Size.
 * The boolean display options are views over one flags value, whose setter also reports each
 * changed flag through OptionChanged. Children exposes Trends for settings-tree use and is skipped
 * in JSON, so trends are serialized only through Trends.
 */
using Melvevan.Libraries.VelviTia;
using Melvevan.Libraries.VelviTia.Extensions;
using GenXPlotIV.Trends;
using SOLVEREX.Libraries.GenXPlotCommon;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes;
using SOLVEREX.Libraries.PlotAnythingCommon.PluginBase;
using Newtonsoft.Json;
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;

namespace GenXPlotIV
{
    public class CurveProperties : NotifyPropertyChangedHelper, ISettingsTree<BaseLineTrend>, ISettingsTreeNode
    {

        /// <summary>
        /// Called once per changed flag, with isSet giving that flag's new state.
        /// </summary>
        public delegate void OptionChangedEventHandler(object sender, Enums.CurveOptions whichOption, bool isSet);

        private string _uuid;
        private PlotAttributeSetting _main;
        private PlotAttributeSetting _color;
        private PlotAttributeSetting _symbol;
        private PlotAttributeSetting _size;
        /// <summary>
        /// Curves start visible with no other options set.
        /// </summary>
        private Enums.CurveOptions _options = Enums.CurveOptions.Visible;
        /// <summary>
        /// Track 1 is the default, and DisplayName adds a track tag only for other values.
        /// </summary>
        private int _assignedTrackIndex = 1;
        private Enums.GraphType _graphType = Enums.GraphType.Lines;
        private EnumsBase.AggregateType _aggregateType;
        private EnumsBase.AggregateType _sizeAggregate;
        private EnumsBase.SortOrderEnum _sortOrder = EnumsBase.SortOrderEnum.None;
        private BindingList<BaseLineTrend> _trends;

        public event OptionChangedEventHandler OptionChanged;

        /// <summary>
        /// Gives each instance a new UUID, filled attribute slots and an empty trend list, so
        /// reading Main.Attribute and the like always finds a slot.
        /// </summary>
        public CurveProperties()
        {
            _uuid = Guid.NewGuid().ToString();
            Main = new PlotAttributeSetting();
            Color = new PlotAttributeSetting();
            Symbol = new PlotAttributeSetting();
            Size = new PlotAttributeSetting();
            Trends = new BindingList<BaseLineTrend>();
        }

        [JsonIgnore]
        public BindingList<BaseLineTrend> Children => Trends;

        /// <summary>
        /// Example: main attribute Temp, colour attribute Site, symbol attribute Line, no aggregate
        /// and track 2 give "Temp by Site by Line [Track 2]".
        /// </summary>
        public string DisplayName
        {
            get
            {
                string result;
                if (Main.Attribute == null) result = "<<Not Set>>";
                else
                {
                    result = Main.Attribute.DisplayName;
                    if (AggregateType != EnumsBase.AggregateType.None) result += " (" + AggregateType.ToString() + ")";
                    if (Color.Attribute != null) result += " by " + Color.Attribute.DisplayName;
                    if (Symbol.Attribute != null) result += " by " + Symbol.Attribute.DisplayName;

                    if (AssignedTrackIndex != 1) result += string.Format(" [Track {0}]", AssignedTrackIndex);

                }

                return result;
            }
        }

        public int ImageIndex => 1;
        public bool Enabled { get; set; }

        /// <summary>
        /// Goes through the Options setter so that both PropertyChanged and OptionChanged fire.
        /// </summary>
        public void SetFlag(Enums.CurveOptions eFlag, bool bState)
        {
            Options = (Enums.CurveOptions)EnumsBase.SetFlag((int)Options, (int)eFlag, bState);
        }

        public Enums.CurveOptions Options
        {
            get {
                return _options; 
            }
            // The change list is taken before SetField stores the value, because it compares
            // against the old flags. OptionChanged then fires for each entry, with the state read
            // from the new value.
            set
            {
                var options = value.GetChangeList(_options);
                SetField(ref _options, value);
                foreach (var opt in options) OptionChanged?.Invoke(this, opt, value.HasFlag(opt));
            }
        }

        /// <summary>
        /// Read-only and fixed at construction; DataDescription keys and SourceCurveUUID are built
        /// from it.
        /// </summary>
        public string UUID
        {
            get => _uuid;
        }
        public bool ShowPointLabels
        {
            get => _options.HasFlag(Enums.CurveOptions.ShowPointLabels);
            set
            { SetFlag(Enums.CurveOptions.ShowPointLabels, value); }
        }

        public bool ShowStackedTotals
        {
            get => _options.HasFlag(Enums.CurveOptions.ShowStackedTotals);
            set
            { SetFlag(Enums.CurveOptions.ShowStackedTotals, value); }
        }

        public bool ShowMarkers
        {
            get => _options.HasFlag(Enums.CurveOptions.ShowMarkers);
            set
            { SetFlag(Enums.CurveOptions.ShowMarkers, value); }
        }

        public bool UseQuantityAsSize
        {
            get => _options.HasFlag(Enums.CurveOptions.MarkerSizeDependsOnQuantity);
            set
            { SetFlag(Enums.CurveOptions.MarkerSizeDependsOnQuantity, value); }
        }

        public bool Stacked
        {
            get => _options.HasFlag(Enums.CurveOptions.Stacked);
            set
            { SetFlag(Enums.CurveOptions.Stacked, value); }
        }

        public int AssignedTrackIndex
        {
            get => _assignedTrackIndex;
            set =>  SetField(ref _assignedTrackIndex, value);
        }

        /// <summary>
        /// The forwarding handler is attached only when SetField reports a change and the new slot
        /// is not null.
        /// </summary>
        public PlotAttributeSetting Main { 
            get => _main; 
            set
            {
                var old = _main;
                if(SetField(ref _main, value))
                {
                    if(old != null) old.PropertyChanged -= Main_PropertyChanged;
                    if(_main != null)
                        _main.PropertyChanged += Main_PropertyChanged;
                }
            }
        }

        private void Main_PropertyChanged(object s, PropertyChangedEventArgs e) => OnPropertyChanged("Main");
        private void Color_PropertyChanged(object s, PropertyChangedEventArgs e) => OnPropertyChanged("Color");
        private void Symbol_PropertyChanged(object s, PropertyChangedEventArgs e) => OnPropertyChanged("Symbol");
        private void Size_PropertyChanged(object s, PropertyChangedEventArgs e) => OnPropertyChanged("Size");

        public PlotAttributeSetting Color { 
            get => _color; 
            set
            {
                var old = _color;
                if(SetField(ref _color, value))
                {
                    if(old != null) old.PropertyChanged -= Color_PropertyChanged;
                    if(_color != null)
                        _color.PropertyChanged += Color_PropertyChanged;
                }
            }
        }

        public PlotAttributeSetting Symbol { 
            get => _symbol;
            set
            {
                var old = _symbol;
                if(SetField(ref _symbol, value))
                {
                    if(old != null) old.PropertyChanged -= Symbol_PropertyChanged;
                    if(_symbol != null)
                        _symbol.PropertyChanged += Symbol_PropertyChanged;
                }
            }
        }

        public PlotAttributeSetting Size { 
            get => _size; 
            set
            {
                var old = _size;
                if(SetField(ref _size, value))
                {
                    if(old != null) old.PropertyChanged -= Size_PropertyChanged;
                    if(_size != null)
                        _size.PropertyChanged += Size_PropertyChanged;
                }
            }
        }

        public Enums.GraphType GraphType
        {
            get => _graphType;
            set => SetField(ref _graphType, value);
        }

        public EnumsBase.AggregateType AggregateType 
        {
            get => _aggregateType; 
            set => SetField(ref _aggregateType, value); 
        }

        public EnumsBase.AggregateType SizeAggregate
        {
            get => _sizeAggregate;
            set => SetField(ref _sizeAggregate, value);
        }
        
        public EnumsBase.SortOrderEnum SortOrder {
            get => _sortOrder; 
            set => SetField(ref _sortOrder, value);
        }

        /// <summary>
        /// Exposed as a BindingList so list editors see additions and removals; the same list is
        /// returned by Children.
        /// </summary>
        public BindingList<BaseLineTrend> Trends
        {
            get => _trends;
            set => SetField(ref _trends, value);
        }
    }
}
