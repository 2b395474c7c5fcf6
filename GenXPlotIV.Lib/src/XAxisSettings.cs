/*
 * Describes the X axis of a plot: the plotted attribute, the attribute used for sorting, display
 * properties, sort and aggregation choices, and a bit-flag set of options. Changes inside the
 * nested Main, Sort and CustomXProperties objects are re-raised under the owning property's name,
 * so listeners only need to watch this object.
 */
using System;
using System.Windows.Forms;
using Melvevan.Libraries.VelviTia;
using Melvevan.Libraries.VelviTia.Extensions;
using SOLVEREX.Libraries.GenXPlotCommon;
using System.Drawing.Design;
using Newtonsoft.Json;
using SOLVEREX.Libraries.PlotAnythingCommon.PluginBase;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes;

namespace GenXPlotIV
{
    [Serializable]
    public class XAxisSettings : NotifyPropertyChangedHelper
    {
        private PlotAttributeSetting _main;
        private PlotAttributeSetting _sort;
        private XAxisProperties _xAxisProps;
        private Enums.XAxisOptions _options;
        /// <summary>
        /// Sorting defaults to ascending with no aggregation, and date aggregation and date
        /// grouping also start as None.
        /// </summary>
        private EnumsBase.SortOrderEnum _sortOrder = EnumsBase.SortOrderEnum.Ascending;
        private EnumsBase.AggregateType _sortAggregateType = EnumsBase.AggregateType.None;
        private EnumsBase.AggregateType _dateAggregateType = EnumsBase.AggregateType.None;
        private Enums.DateGroupingType _dateGrouping = Enums.DateGroupingType.None;
        public XAxisSettings()
        {
            // Each default object is set through its property so it gets its forwarding handler.
            CustomXProperties = new XAxisProperties();
            Main = new PlotAttributeSetting();
            Sort = new PlotAttributeSetting();
        }

        public PlotAttributeSetting Main   { get => _main; 
            set 
            {
                if (SetField(ref _main, value))
                {
                    _main.PropertyChanged += (s, e) => { OnPropertyChanged("Main"); };
                }
            } 
        }
        
        public PlotAttributeSetting Sort   { get => _sort;     
            set 
            {
                // When Sort is set to null, no handler is attached.
                if (SetField(ref _sort, value) && _sort!= null)
                {
                    _sort.PropertyChanged += (s, e) => { OnPropertyChanged("Sort"); };
                }
            } 
        }

        public XAxisProperties CustomXProperties   { get => _xAxisProps;     
            set 
            {
                if (SetField(ref _xAxisProps, value))
                {
                    _xAxisProps.PropertyChanged += (s, e) => { OnPropertyChanged("CustomXProperties"); };
                }
            } 
        }



        public EnumsBase.SortOrderEnum SortOrder { get => _sortOrder; set  => SetField(ref _sortOrder, value); }
        public EnumsBase.AggregateType SortAggregateType { get => _sortAggregateType; set => SetField(ref _sortAggregateType, value); }
        public EnumsBase.AggregateType DateAggregateType { get => _dateAggregateType; set => SetField(ref _dateAggregateType, value); }

        public Enums.DateGroupingType DateGrouping { get => _dateGrouping; set => SetField(ref _dateGrouping, value); }
        public Enums.XAxisOptions Options { get => _options; set => SetField(ref _options, value);}
        public bool HasFlag(Enums.XAxisOptions eFlag)
        {
            // Options is cast to int because the HasFlag and SetFlag helpers used here work on int
            // values.
            return ((int)Options).HasFlag((int)eFlag);
        }
        public void SetFlag(Enums.XAxisOptions eFlag, bool bState)
        {
            // The result is written back through Options rather than the field, so SetField
            // handles the change notification.
            Options = (Enums.XAxisOptions)(((int)Options).SetFlag((int)eFlag, bState));
        }
    }
}
