/*
 * Defines trend lines that each turn a sequence of Y values into a list of values to plot, along
 * with appearance settings and label text built from masks. BaseLineTrend holds the shared
 * settings, fills the curve and legend masks from each subclass's defaults on first read, and
 * builds a label by passing a mask to the subclass's ReplaceParameters. GeneralStatistics wraps
 * the input in a StatisticalArray, keeps one chosen statistic as Result and repeats it once per
 * input point; the other trends compute their own series and keep their output values in fields.
 * Labels read values stored by CalculateTrend, so a trend must be calculated before CurveLabel or
 * LegendLabel can show computed results, and an instance keeps only its last calculation.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Security.Cryptography;
using Melvevan.Libraries.VelviTia;
using Newtonsoft.Json;

namespace GenXPlotIV.Trends
{
    /// <summary>
    /// Base for every trend: the shared appearance and data settings, the lazily defaulted label
    /// masks, and the naming rules. Subclasses supply the calculation, the token replacement, the
    /// default masks and the descriptive strings.
    /// </summary>
    [System.Serializable()]
    public abstract class BaseLineTrend : NotifyPropertyChangedHelper, ISettingsTreeNode
    {
        //Defaults for curve/legend labels.
        private string _curveLabelMask;
        private string _legendLabelMask;
        /// <summary>
        /// Empty or null means no suffix. When set, it is appended to both TrendName and
        /// UniqueName, so two trends of the same kind can be told apart.
        /// </summary>
        private string _trendSuffix;

        //Differentiating a regular plot curve label from a per-line-trend-curve label is simple, thanks to this constant
        public const string TREND_PREFIX = "_t_";

        //UI Strings
        protected abstract string ReplaceParameters(string sText);
        /// <summary>
        /// Used only when the stored mask is null or empty. The getter then keeps the returned
        /// text, so this is called again only after the mask has been cleared.
        /// </summary>
        protected abstract string DefaultCurveLabelMask();
        protected abstract string DefaultLegendLabelMask();

        //Description - decorated for auto-documentation
        protected abstract string UniqueId();
        /// <summary>
        /// The bare trend name. TrendName adds the suffix to it, and the GeneralStatistics default
        /// masks embed TrendName.
        /// </summary>
        protected abstract string InternalTrendName();
        public abstract string Description();
        public abstract string URL();

        /// <summary>
        /// GeneralStatistics, RegressionTrend and UserLineTrend return true. The learn curve,
        /// moving average, running mean and running sum trends return false.
        /// </summary>
        public abstract bool IsStraightLine();

        /// <summary>
        /// Each concrete class returns its own fixed integer. Browsable(false) keeps it out of the
        /// property grid.
        /// </summary>
        [Browsable(false)]
        public abstract int ImportanceLevel { get; }

        /// <summary>
        /// Trends start visible. Setting this to false does not clear any values from an earlier
        /// calculation.
        /// </summary>
        private bool _enabled = true;

        private bool _splitData = false;

        /// <summary>
        /// Null means no track is forced. A value pins the trend to that track index.
        /// </summary>
        private int? _trackIndex = null;

        private int _thickness = 3;
        private DashStyle _lineType = DashStyle.Solid;
        private bool _showInLegend = false;

        private eLineLabelling _lineLabelling = eLineLabelling.FirstElement;
        private eLabelPosition _labelPosition = eLabelPosition.Automatic;

        private bool _smooth = false;

        /// <summary>
        /// A .NET custom numeric format. "0.0#" always writes one decimal and at most two, so 3
        /// gives "3.0", 2.5 gives "2.5" and 1.234 gives "1.23".
        /// </summary>
        private string _displayFormat = "0.0#";
        private bool _singular = true;

        /// <summary>
        /// All defaults come from field initialisers. Derived constructors then change Smooth and
        /// Singular where their trend needs it.
        /// </summary>
        public BaseLineTrend()
        {
        }

        [Newtonsoft.Json.JsonIgnore()]
        [Browsable(false)]
        public string DisplayName { get { return TrendName; } }

        /// <summary>
        /// JsonIgnore keeps this computed value out of Newtonsoft.Json output, as it does for
        /// DisplayName.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore()]
        [Browsable(false)]
        public int ImageIndex
        {
            get
            {
                // The same value is returned for every trend type.
                return 3;
            }
        }

        [Description("Controls the visibility of the Trend.")]
        [Category("Appearance")]
        public bool Enabled
        {
            get
            {
                return _enabled;
            }
            set
            {
                SetField(ref _enabled, value, nameof(Enabled));
            }
        }

        /// <summary>
        /// Takes the input data and outputs a list of values.
        /// </summary>
        /// <param name="lstInput"></param>
        /// <returns></returns>
        public virtual List<double> CalculateTrend(IEnumerable<double> lstInput)
        {
            // The default calculation returns a new list that copies the input one element at a
            // time, in order; empty input gives an empty list. Every concrete trend here overrides
            // it.
            List<double> lstReturn = new List<double>();

            foreach (double d in lstInput)
                lstReturn.Add(d);

            return lstReturn;
        }

        [Description("Determines if the Trend Line should be split like the Source Data.")]
        [Category("Data")]
        [DisplayName("Split Data")]
        public bool SplitData
        {
            get
            {
                return _splitData;
            }
            set
            {
                SetField(ref _splitData, value, nameof(SplitData));
            }
        }

        [Description("If set, forces a Trand onto a particular track.")]
        [Category("Appearance")]
        [DisplayName("Track Index")]
        public int? TrackIndex
        {
            get
            {
                return _trackIndex;
            }
            set
            {
                SetField(ref _trackIndex, value, nameof(TrackIndex));
            }
        }


        [Description("Controls the thickness of the Trend Line.")]
        [Category("Appearance")]
        public int Thickness
        {
            get
            {
                return _thickness;
            }
            set
            {
                SetField(ref _thickness, value, nameof(Thickness));
            }
        }

        [Description("Controls the appearance of Trend Line.")]
        [Category("Appearance")]
        [DisplayName("Line Type")]
        public DashStyle LineType
        {
            get
            {
                return _lineType;
            }
            set
            {
                SetField(ref _lineType, value, nameof(LineType));
            }
        }

        [Description("Toggles display of the Trend Line in the Legend.")]
        [Category("Appearance")]
        [DisplayName("Show In Legend")]
        public bool ShowInLegend
        {
            get
            {
                return _showInLegend;
            }
            set
            {
                SetField(ref _showInLegend, value, nameof(ShowInLegend));
            }
        }

        public enum eLineLabelling
        {
            None,
            [Description("First Point")]
            FirstElement,
            [Description("Last Point")]
            LastElement
        }

        [Description("Determines how the Trend Line is labeled.")]
        [Category("Appearance")]
        [DisplayName("Line Labelling")]
        public eLineLabelling LineLabelling
        {
            get
            {
                return _lineLabelling;
            }
            set
            {
                SetField(ref _lineLabelling, value, nameof(LineLabelling));
            }
        }

        public enum eLabelPosition
        {
            Automatic,
            Top,
            Bottom
        }

        [Description("Determines the vertical position of the Trend Line label.")]
        [Category("Appearance")]
        [DisplayName("Label Position")]
        public eLabelPosition LabelPosition
        {
            get
            {
                return _labelPosition;
            }
            set
            {
                SetField(ref _labelPosition, value, nameof(LabelPosition));
            }
        }

        [Description("Controls the smoothness of the Trend Line.")]
        [Category("Appearance")]
        public bool Smooth
        {
            get
            {
                return _smooth;
            }
            set
            {
                SetField(ref _smooth, value, nameof(Smooth));
            }
        }

        /// <summary>
        /// Used to format numbers by the GeneralStatistics, PValueTrend and UserLineTrend label
        /// replacements. LearnCurveTrend and RegressionTrend format with a fixed "0.0#" and ignore
        /// this setting.
        /// </summary>
        [Category("Appearance")]
        public string DisplayFormat
        {
            get
            {
                return _displayFormat;
            }
            set
            {
                SetField(ref _displayFormat, value, nameof(DisplayFormat));
            }
        }

        /// <summary>
        /// Changing the suffix after a default mask has been read does not change that mask. The
        /// stored mask already holds the old TrendName text.
        /// </summary>
        [Category("Appearance")]
        public string TrendSuffix
        {
            get
            {
                return _trendSuffix;
            }
            set
            {
                SetField(ref _trendSuffix, value, nameof(TrendSuffix));
            }
        }

        /// <summary>
        /// Starts true. GeneralStatistics, PValueTrend, LearnCurveTrendNew, RegressionTrend and
        /// UserLineTrend set it to false in their constructors.
        /// </summary>
        [Browsable(false)]
        public bool Singular
        {
            get
            {
                return _singular;
            }
            set
            {
                SetField(ref _singular, value, nameof(Singular));
            }
        }

        /// <summary>
        /// Null means no colour has been chosen for this trend.
        /// </summary>
        private Nullable<Color> _color = null;
        [Description("The colour used for the Trend Line.")]
        [Category("Appearance")]
        public Nullable<Color> Color
        {
            get
            {
                return _color;
            }
            set
            {
                SetField(ref _color, value, nameof(Color));
            }
        }

        [Description("A Label Mask to show next to the curve. Use parameters for more descriptive Labels")]
        [Category("Appearance")]
        [DisplayName("Curve Mask")]
        public string CurveLabelMask
        {
            get
            {
                // On first read the default mask is stored straight into the field, not through
                // SetField as the setter does. From then on, later reads return that stored text.
                if (String.IsNullOrEmpty(_curveLabelMask))
                    _curveLabelMask = this.DefaultCurveLabelMask();
                return _curveLabelMask;
            }
            set
            {
                // Assigning null or an empty string makes the next read fall back to the subclass
                // default again. LegendLabelMask behaves the same way.
                SetField(ref _curveLabelMask, value, nameof(CurveLabelMask));
            }
        }

        [Description("A Label Mask to show in the Legend. Use parameters for more descriptive Labels")]
        [Category("Appearance")]
        [DisplayName("Legend Mask")]
        public string LegendLabelMask
        {
            get
            {
                if (String.IsNullOrEmpty(_legendLabelMask))
                    _legendLabelMask = this.DefaultLegendLabelMask();
                return _legendLabelMask;
            }
            set
            {
                SetField(ref _legendLabelMask, value, nameof(LegendLabelMask));
            }
        }

        [Browsable(false)]
        public string UniqueName
        {
            get
            {
                // Built from TREND_PREFIX, this object's hash code and, when set, a pipe and the
                // suffix. A hash of 42 with suffix "A" gives "_t_42|A", and with no suffix
                // "_t_42".
                if (String.IsNullOrEmpty(TrendSuffix))
                    return TREND_PREFIX + this.GetHashCode();
                return TREND_PREFIX + this.GetHashCode() + "|" + TrendSuffix;
            }
        }

        [Browsable(false)]
        public string TrendName
        {
            get
            {
                // With suffix "A", a mean trend gives "Mean | A". Note the spaces around the pipe,
                // unlike UniqueName.
                if (String.IsNullOrEmpty(TrendSuffix))
                    return InternalTrendName();
                return InternalTrendName() + " | " + TrendSuffix;
            }
        }

        //generates a straight line of the input list size.
        protected List<double> GenerateConstantTrend(IEnumerable<double> lstInput, double dVal)
        {
            // Returns one copy of dVal for each element of lstInput, so the output has the same
            // length as the input. The input's values are ignored, and empty input gives an empty
            // list.
            List<double> lstReturn = new List<double>();

            foreach (double d in lstInput)
                lstReturn.Add(dVal);

            return lstReturn;
        }

        //Encapsulates string with label replacement.
        public string CurveLabel()
        {
            // Computed tokens such as {%R} are filled from fields set by the last CalculateTrend.
            // Before any calculation they show the field defaults, for example 0.
            return ReplaceParameters(CurveLabelMask);
        }

        //Encapsulates string with label replacement.
        public string LegendLabel()
        {
            return ReplaceParameters(LegendLabelMask);
        }
    }

    /// <summary>
    /// Base for trends drawn as one horizontal line at a single statistic of the data. The
    /// statistic is chosen by the delegate each subclass passes to InternalCalculateTrend, and the
    /// RemoveOutliers and LogNormal options shape the statistical array it is read from.
    /// </summary>
    [System.Serializable()]
    public abstract class GeneralStatistics : BaseLineTrend
    {
        //Parameters
        protected const string RESULT_TOKEN = "{%R}";

        public GeneralStatistics()
        {
            // Every statistical trend starts with Singular false, unlike the base default.
            this.Singular = false;
        }

        //the value this trend will return.
        protected double _retunValue;
        /// <summary>
        /// Both flags are passed to the StatisticalArray constructor on each calculation. A change
        /// takes effect only at the next CalculateTrend.
        /// </summary>
        private bool _removeOutliers;
        private bool _logNormal;

        [DisplayName("Remove Outliers")]
        [Description("Removes Chauvenet Outliers from the calulations.")]
        [Category("Input Values")]
        public bool RemoveOutliers
        {
            get
            {
                return _removeOutliers;
            }
            set
            {
                SetField(ref _removeOutliers, value, nameof(RemoveOutliers));
            }
        }

        [DisplayName("Log Normal")]
        [Description("Uses a Log Normal Distribution.")]
        [Category("Input Values")]
        public bool LogNormal
        {
            get
            {
                return _logNormal;
            }
            set
            {
                SetField(ref _logNormal, value, nameof(LogNormal));
            }
        }

        [Description("Result {%R}\nThe value returned by this Trend")]
        [Category("Output Values")]
        [DisplayName("Result")]
        public double Result
        {
            get
            {
                // Read-only view of the last computed statistic. It is 0 until CalculateTrend has
                // run once.
                return _retunValue;
            }
        }

        /// <summary>
        /// Picks one value out of the wrapped data array. Each subclass passes a lambda such as s
        /// =&gt; s.Mean.
        /// </summary>
        protected delegate double ValueGetter_Delegate(SOLVEREX.Libraries.GenAnalysis.Statistics.StatisticalArray saData);

        protected List<double> InternalCalculateTrend(IEnumerable<double> lstInput, ValueGetter_Delegate fValueGetter)
        {
            //Wrap as statistical array.
            SOLVEREX.Libraries.GenAnalysis.Statistics.StatisticalArray sData = new SOLVEREX.Libraries.GenAnalysis.Statistics.StatisticalArray(lstInput.ToArray(), this.RemoveOutliers, this.LogNormal);

            //Register our return value for the UI.
            _retunValue = fValueGetter(sData);

            // The input is wrapped with the outlier and log options, the delegate's value is
            // stored in _retunValue for labels and Result, and then that value is repeated once
            // per input point. lstInput is enumerated twice, once by ToArray and once here, so a
            // lazily produced sequence is evaluated twice.
            List<double> lstReturn = GenerateConstantTrend(lstInput, _retunValue);

            return lstReturn;
        }

        protected override string DefaultLegendLabelMask()
        {
            // Yields, for example, "Mean [{%R}]", which becomes "Mean [2.50]" for a result of 2.5
            // with the format "0.00".
            return this.TrendName + " [" + RESULT_TOKEN + "]";
        }

        protected override string DefaultCurveLabelMask()
        {
            return this.TrendName + " [" + RESULT_TOKEN + "]";
        }

        protected override string ReplaceParameters(string sText)
        {
            string sReturn = sText;
            // Every {%R} in the mask is replaced with the stored result, formatted with
            // DisplayFormat.
            sReturn = sReturn.Replace(RESULT_TOKEN, _retunValue.ToString(this.DisplayFormat));

            return sReturn;
        }

        //Always straight in the stats funcs, above
        public override bool IsStraightLine()
        {
            // The output is always one value repeated, so the line is flat.
            return true;
        }
    }

    /// <summary>
    /// Horizontal line at the mean of the data.
    /// </summary>
    [System.Serializable()]
    public class MeanTrend : GeneralStatistics
    {
        protected override string UniqueId()
        {
            // Each trend class returns its own fixed identifier string. No two classes share one.
            return "{AC3CE9CE-5B42-4D4F-9031-CE62C2E150B0}";
        }

        public override List<double> CalculateTrend(IEnumerable<double> lstInput)
        {
            // The delegate reads Mean from the array built with this trend's RemoveOutliers and
            // LogNormal settings.
            return InternalCalculateTrend(lstInput, (s) => s.Mean );
        }

        protected override string InternalTrendName()
        {
            return "Mean";
        }

        public override string Description()
        {
            return "The expected value of the Y Variable, based on the specified data.";
        }

        public override string URL()
        {
            return "http://en.wikipedia.org/wiki/Mean";
        }

        public override int ImportanceLevel
        {
            get
            {
                return 1;
            }
        }
    }

    /// <summary>
    /// Horizontal line at the median of the data.
    /// </summary>
    [System.Serializable()]
    public class MedianTrend : GeneralStatistics
    {
        protected override string UniqueId()
        {
            return "{5723A913-C1D4-4731-B96F-B7C5B9155ECF}";
        }

        public override List<double> CalculateTrend(IEnumerable<double> lstInput)
        {
            return InternalCalculateTrend(lstInput, (s) => s.Median);
        }

        protected override string InternalTrendName()
        {
            return "Median";
        }

        public override string Description()
        {
            return "The numerical value separating the higher half of a sample, a population, or a probability distribution, from the lower half.";
        }

        public override string URL()
        {
            return "http://en.wikipedia.org/wiki/Median";
        }

        public override int ImportanceLevel
        {
            get
            {
                return 2;
            }
        }
    }

    /// <summary>
    /// Horizontal line at the mode of the data.
    /// </summary>
    [System.Serializable()]
    public class ModeTrend : GeneralStatistics
    {
        protected override string UniqueId()
        {
            return "{95475514-936D-4251-BD9D-91E8A470249B}";
        }

        public override List<double> CalculateTrend(IEnumerable<double> lstInput)
        {
            return InternalCalculateTrend(lstInput, (s) => s.Mode);
        }

        protected override string InternalTrendName()
        {
            return "Mode";
        }

        public override string Description()
        {
            return " The mode is the value that occurs most frequently in the data set";
        }

        public override string URL()
        {
            return "http://en.wikipedia.org/wiki/Mode_(statistics)";
        }

        public override int ImportanceLevel
        {
            get
            {
                return 3;
            }
        }
    }

    /// <summary>
    /// Horizontal line at the largest value of the data.
    /// </summary>
    [System.Serializable()]
    public class MaximumTrend : GeneralStatistics
    {
        protected override string UniqueId()
        {
            return "{B0EF78A1-0E6D-495F-BC98-577C3F665D7B}";
        }

        public override List<double> CalculateTrend(IEnumerable<double> lstInput)
        {
            return InternalCalculateTrend(lstInput, (s) => s.Max);
        }

        protected override string InternalTrendName()
        {
            return "Maximum";
        }

        public override string Description()
        {
            return "The sample maximum, also called the largest observation in the sample data.";
        }

        public override string URL()
        {
            return "http://en.wikipedia.org/wiki/Sample_maximum_and_minimum";
        }

        public override int ImportanceLevel
        {
            get
            {
                return 4;
            }
        }
    }

    /// <summary>
    /// Horizontal line at the smallest value of the data.
    /// </summary>
    [System.Serializable()]
    public class MinimumTrend : GeneralStatistics
    {
        protected override string UniqueId()
        {
            return "{D57063AC-4DAE-45EC-8625-ABDC00A354C4}";
        }

        public override List<double> CalculateTrend(IEnumerable<double> lstInput)
        {
            return InternalCalculateTrend(lstInput, (s) => s.Min);
        }

        protected override string InternalTrendName()
        {
            return "Minimum";
        }

        public override string Description()
        {
            return "The sample minimum, also called the smallest observation in the sample data.";
        }

        public override string URL()
        {
            return "http://en.wikipedia.org/wiki/Sample_maximum_and_minimum";
        }

        public override int ImportanceLevel
        {
            get
            {
                return 5;
            }
        }
    }

    /// <summary>
    /// Horizontal line at the array's LowerLimit, labelled as the lower Chauvenet limit.
    /// </summary>
    [System.Serializable()]
    public class LowerLimitTrend : GeneralStatistics
    {
        protected override string UniqueId()
        {
            return "{5E8F6CF6-A5CC-47FA-84B5-038F608C386F}";
        }

        public override List<double> CalculateTrend(IEnumerable<double> lstInput)
        {
            return InternalCalculateTrend(lstInput, (s) => s.LowerLimit);
        }

        protected override string InternalTrendName()
        {
            return "Lower Chauvenet Limit";
        }

        public override string Description()
        {
            return "The Chauvenet lower limit. Any value lower than this would be considered an outlier.";
        }

        public override string URL()
        {
            return "http://en.wikipedia.org/wiki/Chauvenet%27s_criterion";
        }

        public override int ImportanceLevel
        {
            get
            {
                return 14;
            }
        }
    }

    /// <summary>
    /// Horizontal line at the array's UpperLimit, labelled as the upper Chauvenet limit.
    /// </summary>
    [System.Serializable()]
    public class UpperLimitTrend : GeneralStatistics
    {
        protected override string UniqueId()
        {
            return "{B79F60EE-3CCE-48C4-9E15-A6CBB44CFA8D}";
        }

        public override List<double> CalculateTrend(IEnumerable<double> lstInput)
        {
            return InternalCalculateTrend(lstInput, (s) => s.UpperLimit);
        }

        protected override string InternalTrendName()
        {
            return "Upper Chauvenet Limit";
        }

        public override string Description()
        {
            return "The Chauvenet upper limit. Any value greater than this would be considered an outlier.";
        }

        public override string URL()
        {
            return "http://en.wikipedia.org/wiki/Chauvenet%27s_criterion";
        }

        public override int ImportanceLevel
        {
            get
            {
                return 15;
            }
        }
    }

    /// <summary>
    /// Horizontal line at the percentile value for Percentage. It is computed either by PValue or
    /// by PositionalPValue, depending on UsePositionalValues.
    /// </summary>
    [System.Serializable()]
    public class PValueTrend : GeneralStatistics
    {
        /// <summary>
        /// An auto-property, so it is set without SetField. When true the calculation calls
        /// PositionalPValue; otherwise it calls PValue.
        /// </summary>
        [DisplayName("Use Positional Values")]
        [Category("Input Values")]
        public bool UsePositionalValues { get; set; } = false;

        //Parameters
        private const string PERC_TOKEN = "{%P}";

        /// <summary>
        /// Defaults to 50. It is passed to the statistic and written into labels as a plain
        /// integer.
        /// </summary>
        [Description("Percentage {%P}")]
        [DisplayName("Percentage")]
        [Category("Input Values")]
        public int Percentage { get; set; } = 50;

        public PValueTrend() : base()
        {
            // Repeats the assignment already made by the GeneralStatistics constructor.
            Singular = false;
        }

        protected override string UniqueId()
        {
            return "{449333C9-03C0-4B91-8057-B65543B8732B}";
        }

        public override int ImportanceLevel
        {
            get
            {
                return 6;
            }
        }

        public override List<double> CalculateTrend(IEnumerable<double> lstInput)
        {
            // The lambda reads UsePositionalValues and Percentage when the calculation runs, so
            // their values at that moment decide the result.
            return InternalCalculateTrend(lstInput, s => UsePositionalValues ? s.PositionalPValue(Percentage) : s.PValue(Percentage));
        }

        protected override string ReplaceParameters(string sText)
        {
            string sReturn = sText;
            sReturn = sReturn.Replace(RESULT_TOKEN, _retunValue.ToString(this.DisplayFormat));
            // With Percentage 50, a mask of "P{%P} = {%R}" becomes "P50 = " followed by the
            // formatted result.
            sReturn = sReturn.Replace(PERC_TOKEN, Percentage.ToString());

            return sReturn;
        }

        protected override string DefaultLegendLabelMask()
        {
            // The default mask "P{%P}" gives "P50" and does not show the result, unlike the base
            // statistical defaults.
            return "P" + PERC_TOKEN;
        }

        protected override string DefaultCurveLabelMask()
        {
            return "P" + PERC_TOKEN;
        }

        protected override string InternalTrendName()
        {
            return "P-Value";
        }

        public override string Description()
        {
            return "The P-Value is the probability of obtaining a test statistic at least as extreme as the one that was actually observed";
        }

        public override string URL()
        {
            return "http://en.wikipedia.org/wiki/P-value";
        }
    }

    /// <summary>
    /// Fits a learn curve to the data and plots its Y values. The fitted limit, potential and rate
    /// are kept for labels and the Output Values properties.
    /// </summary>
    [System.Serializable()]
    public class LearnCurveTrend : BaseLineTrend
    {
        //Parameters
        protected double m_dTechLimit = 0;
        /// <summary>
        /// These three fields start at 0 and are overwritten by each CalculateTrend.
        /// LearnCurveTrendNew fills them too.
        /// </summary>
        protected double m_dLearningPotential = 0;
        protected double m_dLearningRate = 0;

        /// <summary>
        /// The token texts repeat those used in other trend classes, but each class replaces only
        /// its own tokens, so they do not collide.
        /// </summary>
        private const string LIMIT_TOKEN = "{%L}";
        private const string POT_TOKEN = "{%P}";
        private const string RATE_TOKEN = "{%R}";

        public LearnCurveTrend()
            : base()
        {
            // Singular keeps the base default of true here, unlike LearnCurveTrendNew.
            Smooth = true;
        }

        protected override string UniqueId()
        {
            return "{CA2028DE-024F-45A9-929F-5BFA18FCF359}";
        }

        public override int ImportanceLevel
        {
            get
            {
                return 16;
            }
        }

        [Description("Technical Limit {%L}")]
        [Category("Output Values")]
        [DisplayName("Technical Limit")]
        public double Limit
        {
            get
            {
                // Returns 0 until a calculation has run.
                return m_dTechLimit;
            }
        }

        [Description("Learning Potential {%P}")]
        [Category("Output Values")]
        [DisplayName("Learning Potential")]
        public double Potential
        {
            get
            {
                return m_dLearningPotential;
            }
        }

        [Description("Learning Rate {%R}")]
        [Category("Output Values")]
        [DisplayName("Learning Rate")]
        public double Rate
        {
            get
            {
                return m_dLearningRate;
            }
        }

        public override List<double> CalculateTrend(IEnumerable<double> lstInput)
        {
            double[] lstActuals = lstInput.ToArray();
            // The third argument is fixed at true here. LearnCurveTrendNew passes
            // FitRateOptimization in the same position, so only the new class lets the user choose
            // it.
            var lr = SOLVEREX.Libraries.GenAnalysis.Statistics.LearnCurve.GenerateLearnCurve(lstActuals, 0, true, false, null);

            //register internal parameters
            m_dTechLimit = lr.CapabilityLimit;
            // Stored so that ReplaceParameters and the Limit, Potential and Rate properties show
            // the last fit.
            m_dLearningPotential = lr.LearningPotential;
            m_dLearningRate = lr.LearningRate;

            // The plotted series is the fitted curve's Y values, not the input.
            return lr.Y.ToList();
        }

        protected override string ReplaceParameters(string sText)
        {
            string sReturn = sText;
            // Uses the fixed "0.0#" format rather than DisplayFormat, so a rate of 0.8 always
            // appears as "0.8".
            sReturn = sReturn.Replace(LIMIT_TOKEN, m_dTechLimit.ToString("0.0#"));
            sReturn = sReturn.Replace(POT_TOKEN, m_dLearningPotential.ToString("0.0#"));
            sReturn = sReturn.Replace(RATE_TOKEN, m_dLearningRate.ToString("0.0#"));

            return sReturn;
        }

        protected override string DefaultLegendLabelMask()
        {
            return "Learn Curve (Legacy)";
        }
        protected override string DefaultCurveLabelMask()
        {
            // With a fitted rate of 0.85, the default curve label reads "Rate = 0.85".
            return "Rate = " + RATE_TOKEN;
        }

        protected override string InternalTrendName()
        {
            return "Learn Curve (Legacy)";
        }

        public override string Description()
        {
            return "Creates a graphical representation of the changing rate of learning for the given data.";
        }

        public override string URL()
        {
            return "http://en.wikipedia.org/wiki/Learning_curve";
        }

        public override bool IsStraightLine()
        {
            return false;
        }
    }

    /// <summary>
    /// Same fit as LearnCurveTrend, but the choice passed in the third GenerateLearnCurve argument
    /// comes from FitRateOptimization. It also uses different names and default masks.
    /// </summary>
    [System.Serializable()]
    public class LearnCurveTrendNew : LearnCurveTrend
    {
        /// <summary>
        /// Defaults to false, so unlike the legacy class a new instance starts with the option off.
        /// </summary>
        bool _useFitOptimization;

        public LearnCurveTrendNew()
            : base()
        {
            Smooth = true;
            // Unlike the legacy trend, this one sets Singular to false.
            Singular = false;
        }

        protected override string UniqueId()
        {
            return "{20825545-4FC2-4F0B-98FE-8B39BCD54115}";
        }

        public override int ImportanceLevel
        {
            get
            {
                return 7;
            }
        }

        [Description("Enable Fit Rate Optimization")]
        [Category("Inputs")]
        [DisplayName("Fit Rate Optimization")]
        public bool FitRateOptimization
        {
            get
            {
                return _useFitOptimization;
            }
            set
            {
                SetField(ref _useFitOptimization, value, nameof(FitRateOptimization));
            }
        }

        public override List<double> CalculateTrend(IEnumerable<double> lstInput)
        {
            double[] lstActuals = lstInput.ToArray();
            // Passes the user's FitRateOptimization choice where the legacy trend always passes
            // true.
            var lr = SOLVEREX.Libraries.GenAnalysis.Statistics.LearnCurve.GenerateLearnCurve(lstActuals, 0, _useFitOptimization, false, null);

            //register internal parameters
            m_dTechLimit = lr.CapabilityLimit;
            m_dLearningPotential = lr.LearningPotential;
            m_dLearningRate = lr.LearningRate;

            // Returns the fitted Y values, as the legacy calculation does.
            return lr.Y.ToList();
        }

        protected override string DefaultLegendLabelMask()
        {
            return "Learn Curve";
        }
        protected override string DefaultCurveLabelMask()
        {
            return "Rate = " + RATE_TOKEN;
        }

        protected override string InternalTrendName()
        {
            return "Learn Curve";
        }

        public override string Description()
        {
            return "Creates a graphical representation of the changing rate of learning for the given data.";
        }

        public override string URL()
        {
            return "http://en.wikipedia.org/wiki/Learning_curve";
        }

        /// <summary>
        /// The base class's RATE_TOKEN is private, so this class declares its own. Both hold
        /// "{%R}", so the inherited ReplaceParameters still fills this default mask.
        /// </summary>
        private const string RATE_TOKEN = "{%R}";
    }

    /// <summary>
    /// A moving average over the last Points input values. It yields one output per input point.
    /// </summary>
    [System.Serializable()]
    public class MovingAverageTrend : BaseLineTrend
    {
        //Parameters
        private int _points = 3;
        /// <summary>
        /// Replaced by the Points setting in labels.
        /// </summary>
        private const string POINTS_TOKEN = "{%V}";

        /// <summary>
        /// The window size, read on every loop pass. It should be at least 1, because with 0 the
        /// first pass tries to dequeue from an empty queue, which throws.
        /// </summary>
        [Description("Points {%V}")]
        [Category("Input Values")]
        [DisplayName("Points")]
        public int Points
        {
            get
            {
                return _points;
            }
            set
            {
                SetField(ref _points, value, nameof(Points));
            }
        }

        protected override string UniqueId()
        {
            return "{68F24DCC-ABBA-48DB-94B2-2220D1F9B83E}";
        }

        public override List<double> CalculateTrend(IEnumerable<double> lstInput)
        {
            List<double> lstReturn = new List<double>();

            Queue<double> qMovingWindow = new Queue<double>();
            foreach (double d in lstInput)
            {
                // Once the window is full, the oldest value is removed before adding the new one,
                // so the queue never holds more than Points values.
                if (qMovingWindow.Count == this.Points)
                    qMovingWindow.Dequeue(); //eject the end of the queue.
                qMovingWindow.Enqueue(d);

                // Early points average over fewer than Points values. With Points 3, the input 1,
                // 2, 3, 4 gives 1, 1.5, 2, 3.
                lstReturn.Add(qMovingWindow.Average());
            }

            return lstReturn;
        }

        protected override string ReplaceParameters(string sText)
        {
            string sReturn = sText;
            // {%V} becomes the window size, so the default mask reads, for example, "3 point
            // Moving Average".
            sReturn = sReturn.Replace(POINTS_TOKEN, Points.ToString());

            return sReturn;
        }

        protected override string DefaultLegendLabelMask()
        {
            return POINTS_TOKEN + " point Moving Average";
        }

        protected override string DefaultCurveLabelMask()
        {
            return POINTS_TOKEN + " point Moving Average";
        }

        protected override string InternalTrendName()
        {
            return "Moving Average";
        }

        public override string Description()
        {
            return "A type of finite impulse response filter used to analyze a set of data points by creating a series of averages of different subsets of the full data set.";
        }

        public override string URL()
        {
            return "http://en.wikipedia.org/wiki/Moving_average";
        }

        public override bool IsStraightLine()
        {
            return false;
        }

        public override int ImportanceLevel
        {
            get
            {
                return 10;
            }
        }
    }

    /// <summary>
    /// A least-squares straight line through the data. Only its two end points are returned, and
    /// the gradient and intercept are kept for labels.
    /// </summary>
    [System.Serializable()]
    public class RegressionTrend : BaseLineTrend
    {
        //Output values
        private double m_dGradient;
        /// <summary>
        /// Filled by reference in LinearRegression on each calculation. Both are 0 before the first
        /// one.
        /// </summary>
        private double m_dYIntercept;

        //Parameters
        private const string GRAD_TOKEN = "{%G}";
        private const string INTERCEPT_TOKEN = "{%I}";

        public RegressionTrend()
            : base()
        {
            // Starts with Singular false and Smooth true.
            Singular = false;
            Smooth = true;
        }

        protected override string UniqueId()
        {
            return "{4d7ac926-2fc2-406d-b8f9-4ac9291053e2}";
        }

        [Description("Gradient {%G}")]
        [Category("Output Values")]
        [DisplayName("Gradient")]
        public double Gradient
        {
            get
            {
                return m_dGradient;
            }
        }

        [Description("Y Intercept {%I}")]
        [Category("Output Values")]
        [DisplayName("Y Intercept")]
        public double YIntercept
        {
            get
            {
                return m_dYIntercept;
            }
        }

        public override int ImportanceLevel
        {
            get
            {
                return 11;
            }
        }

        public override List<double> CalculateTrend(IEnumerable<double> lstInput)
        {
            double[] lstActuals;
            //Bounded "trendline" prediction method
            List<double> lstReturn = new List<double>();

            lstActuals = lstInput.ToArray();
            // LinearRegression receives only the Y values and writes the gradient and intercept
            // back through the ref arguments.
            SOLVEREX.Libraries.GenAnalysis.Statistics.General.LinearRegression(lstActuals, ref m_dGradient, ref m_dYIntercept);
            // The line is evaluated at the first index, 0, and at the last index, n − 1. With 4
            // points, gradient 2 and intercept 1, the result is [1, 7].
            lstReturn.Add(m_dYIntercept);
            lstReturn.Add(m_dGradient * (lstActuals.Count() - 1) + m_dYIntercept);

            return lstReturn;
        }

        protected override string ReplaceParameters(string sText)
        {
            string sReturn = sText;
            // Uses a fixed "0.0#" format, ignoring DisplayFormat.
            sReturn = sReturn.Replace(GRAD_TOKEN, m_dGradient.ToString("0.0#"));
            sReturn = sReturn.Replace(INTERCEPT_TOKEN, m_dYIntercept.ToString("0.0#"));

            return sReturn;
        }

        protected override string DefaultLegendLabelMask()
        {
            return "Linear Regression";
        }
        protected override string DefaultCurveLabelMask()
        {
            // With gradient 2 and intercept 1, the default curve label reads "y = (x * 2.0) +
            // 1.0".
            return "y = (x * " + GRAD_TOKEN + ") + " + INTERCEPT_TOKEN;
        }

        protected override string InternalTrendName()
        {
            return "Linear Regression";
        }

        public override string Description()
        {
            return " Linear Regression is an approach for modeling the relationship between a scalar dependent variable y and one or more explanatory variables (or independent variable) denoted X";
        }

        public override string URL()
        {
            return "http://en.wikipedia.org/wiki/Linear_regression";
        }

        /// <summary>
        /// The two returned end points describe a straight line.
        /// </summary>
        public override bool IsStraightLine()
        {
            return true;
        }
    }

    /// <summary>
    /// Cumulative mean: each output is the average of all input values up to and including that
    /// point.
    /// </summary>
    [System.Serializable()]
    public class RunningMeanTrend : BaseLineTrend
    {
        protected override string UniqueId()
        {
            return "{F27EF8BD-50E5-4D09-A9AD-B58F21AB66F5}";
        }

        public override List<double> CalculateTrend(IEnumerable<double> lstInput)
        {
            List<double> lstReturn = new List<double>();
            // Holds every value seen so far. The full average is recomputed at each step.
            List<double> lstStep = new List<double>();

            foreach (double d in lstInput)
            {
                lstStep.Add(d);
                // The input 2, 4, 9 gives 2, 3, 5, and empty input gives an empty list.
                lstReturn.Add(lstStep.Average());
            }

            return lstReturn;
        }

        protected override string ReplaceParameters(string sText)
        {
            // This trend has no tokens, so the mask is returned unchanged.
            return sText;
        }

        protected override string DefaultLegendLabelMask()
        {
            return "Running Mean";
        }
        protected override string DefaultCurveLabelMask()
        {
            return "Running Mean";
        }

        protected override string InternalTrendName()
        {
            return "Running Mean";
        }

        public override string Description()
        {
            return "A Mean calculated progressively over the set of available data values.";
        }

        public override string URL()
        {
            return "";
        }

        public override bool IsStraightLine()
        {
            return false;
        }

        public override int ImportanceLevel
        {
            get
            {
                return 9;
            }
        }
    }

    /// <summary>
    /// Cumulative sum of the input values, one output per input point.
    /// </summary>
    [System.Serializable()]
    public class RunningSumTrend : BaseLineTrend
    {
        protected override string UniqueId()
        {
            return "{85E52EBE-4B01-4F15-BADB-384C69924BAD}";
        }

        public override List<double> CalculateTrend(IEnumerable<double> lstInput)
        {
            List<double> lstReturn = new List<double>();
            // Starts at zero, so the first output equals the first input.
            double dSum = 0;

            foreach (double d in lstInput)
            {
                dSum += d;
                // The input 2, 4, 9 gives 2, 6, 15, and empty input gives an empty list.
                lstReturn.Add(dSum);
            }

            return lstReturn;
        }

        protected override string ReplaceParameters(string sText)
        {
            // This trend has no tokens, so the mask is returned unchanged.
            return sText;
        }

        protected override string DefaultLegendLabelMask()
        {
            return "Running Sum";
        }
        protected override string DefaultCurveLabelMask()
        {
            return "Running Sum";
        }

        protected override string InternalTrendName()
        {
            return "Running Sum";
        }

        public override string Description()
        {
            return "A Sum calculated progressively over the set of available data values.";
        }

        public override string URL()
        {
            return "";
        }

        public override bool IsStraightLine()
        {
            return false;
        }

        public override int ImportanceLevel
        {
            get
            {
                return 8;
            }
        }
    }

    /// <summary>
    /// Horizontal line at a value the user types in. It is independent of the data except for the
    /// number of points.
    /// </summary>
    [System.Serializable()]
    public class UserLineTrend : BaseLineTrend
    {
        //Parameters
        private double _value = 0;
        /// <summary>
        /// Replaced by Value formatted with DisplayFormat.
        /// </summary>
        private const string VALUE_TOKEN = "{%V}";

        public UserLineTrend()
        {
            // Starts with Singular false, like the statistical trends.
            Singular = false;
        }

        [Description("Value {%V}")]
        [Category("Input Values")]
        [DisplayName("Value")]
        public double Value
        {
            get
            {
                return _value;
            }
            set
            {
                SetField(ref _value, value, nameof(Value));
            }
        }

        public override List<double> CalculateTrend(IEnumerable<double> lstInput)
        {
            // Only the number of input points is used, so the line always sits at Value.
            return GenerateConstantTrend(lstInput, Value);
        }

        public override string Description()
        {
            return "Draws a straight line at a user defined value.";
        }

        protected override string ReplaceParameters(string sText)
        {
            string sReturn = sText;
            // Value is a setting, not a calculated result, so this label is already correct before
            // CalculateTrend runs.
            sReturn = sReturn.Replace(VALUE_TOKEN, Value.ToString(this.DisplayFormat));

            return sReturn;
        }

        protected override string DefaultLegendLabelMask()
        {
            return "User Line = " + VALUE_TOKEN;
        }

        protected override string DefaultCurveLabelMask()
        {
            return "User Line = " + VALUE_TOKEN;
        }

        protected override string InternalTrendName()
        {
            return "User Defined Line";
        }

        protected override string UniqueId()
        {
            return "{2BDFB0AC-5A29-41A6-8F45-35CDBAA2B6F3}";
        }

        public override string URL()
        {
            return "";
        }

        public override bool IsStraightLine()
        {
            // Every output point holds the same Value, so the line is flat.
            return true;
        }

        public override int ImportanceLevel
        {
            get
            {
                return 13;
            }
        }
    }
}
