/*
 * Draws box-and-whisker plots on a chart by stacking several range-bar series, one for each part
 * of a box. Each part also has a faded ghost twin for comparison boxes, and a separate point
 * series holds comparison markers. Construction first removes series that an earlier adapter with
 * the same prefix created, then creates new ones. AddBox writes one point into every part series
 * of the normal or ghost set at the same x position and adds x-axis labels. ClearPoints empties
 * all series and all custom axis labels. The formatting properties push colors and widths onto
 * series that already exist.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using DevExpress.XtraCharts;
using SOLVEREX.Controls.DevExpressExtensions.Properties;

namespace SOLVEREX.Controls.DevExpressExtensions.Chart.BoxPlot
{
    /// <summary>
    /// Each instance owns the series it creates. The chart tells them apart from its other series
    /// only by the _id suffix and the optional name prefix.
    /// </summary>
    public class BoxPlotAdapter
    {
        /// <summary>
        /// These are faded twins of the public part series. They are filled when AddBox is called
        /// with ghostIt set to true.
        /// </summary>
        private Series _ghostWhiskerTopSeries;
        private Series _ghostWhiskerBottomSeries;
        private Series _ghostWhiskerSeries;
        private Series _ghostBoxSeries;
        private Series _ghostMeanSeries;
        private Series _ghostMidBoxSeries;

        /// <summary>
        /// Every member uses this chart. Both constructors set it through PrepareChart.
        /// </summary>
        private DevExpress.XtraCharts.ChartControl _chrt;
        public Series WhiskerTopSeries { get; set; }
        public Series WhiskerBottomSeries { get; set; }
        public Series WhiskerSeries { get; set; }
        public Series BoxSeries { get; set; }
        public Series MeanSeries { get; set; }
        public Series MidBoxSeries { get; set; }
        /// <summary>
        /// A point series for comparison markers. It has no ghost twin.
        /// </summary>
        public Series ComparisonSeries { get; set; }


        /// <summary>
        /// This suffix is appended to every series name this class creates. PrepareChart uses it to
        /// find series to remove.
        /// </summary>
        private string _id = "~bpa~";
        private System.Drawing.Color _whiskerColor = System.Drawing.Color.Black;
        private float _boxWidth = 0.8f;
        /// <summary>
        /// The default width is close to zero, so the vertical whisker bar is far narrower than the
        /// box.
        /// </summary>
        private float _whiskerWidth = 0.0000001f;
        /// <summary>
        /// An alpha of 60 out of 255 keeps ghost parts mostly transparent.
        /// </summary>
        private System.Drawing.Color _baselineColor = System.Drawing.Color.FromArgb(60, System.Drawing.Color.LightGray);

        /// <summary>
        /// Summary values for one box. AddBox reads every property except DisplayName and StdDev.
        /// </summary>
        public class Box
        {
            public Box()
            {
            }

            public Color? BoxColor { get; set; }
            public string DisplayName { get; set; }
            /// <summary>
            /// AddBox stores this value as the Tag of the box point, and it may be null.
            /// </summary>
            public int? Ordinal { get; set; }
            public double LowerWhisker { get; set; }
            public double LowerBox { get; set; }
            public double MidBox { get; set; }
            public double UpperBox { get; set; }
            public double UpperWhisker { get; set; }
            public double Mean { get; set; }
            public double StdDev { get; set; }


        }

        public BoxPlotAdapter(DevExpress.XtraCharts.ChartControl chrt, string seriesNamePrefix = "", XYDiagramPane pane = null)
        {
            PrepareChart(chrt, seriesNamePrefix, pane);
        }

        /// <summary>
        /// The formatting values are stored before PrepareChart runs, so the new series are created
        /// with them instead of the field defaults.
        /// </summary>
        public BoxPlotAdapter(DevExpress.XtraCharts.ChartControl chrt, string seriesNamePrefix, XYDiagramPane pane, Color whiskerColor, Color baseLineColor, float whiskerWidth, float boxWidth)
        {
            this._whiskerColor = whiskerColor;
            this._whiskerWidth = whiskerWidth;
            this._boxWidth = boxWidth;
            this._baselineColor = baseLineColor;
            PrepareChart(chrt, seriesNamePrefix, pane);
        }

        /// <summary>
        /// An empty prefix matches every series ending in _id, so it also removes series that other
        /// adapters created on the same chart. Removal runs before creation because the new series
        /// reuse the same names, and CreateSeries looks each one up by name.
        /// </summary>
        private void PrepareChart(DevExpress.XtraCharts.ChartControl chrt, string seriesNamePrefix = "", XYDiagramPane pane = null)
        {
            this._chrt = chrt;

            // This turns off the crosshair for the whole chart, not only for the box series.
            _chrt.CrosshairEnabled = DevExpress.Utils.DefaultBoolean.False;

            // phase 1: identify all old series
            List<Series> allOldBoxSeries = _chrt.Series.Where(s2 => (seriesNamePrefix == "" || s2.Name.StartsWith(seriesNamePrefix)) && s2.Name.EndsWith(this._id)).Cast<Series>().ToList();

            // phase 2: clear any old series

            foreach (var s in allOldBoxSeries)
                _chrt.Series.Remove(s);

            // phase 3: create new series
            // The caps, boxes and median lines of both sets take the box width, as BoxWidth sets them.
            WhiskerTopSeries = CreateSeries(seriesNamePrefix + "whiskertopseries" + _id, this._boxWidth, this._whiskerColor, pane);
            _ghostWhiskerTopSeries = CreateSeries(seriesNamePrefix + "whiskertopseries-ghost" + _id, this._boxWidth, this._baselineColor, pane);

            WhiskerBottomSeries = CreateSeries(seriesNamePrefix + "whiskerbottomseries" + _id, this._boxWidth, this._whiskerColor, pane);
            _ghostWhiskerBottomSeries = CreateSeries(seriesNamePrefix + "whiskerbottomseries-ghost" + _id, this._boxWidth, this._baselineColor, pane);

            WhiskerSeries = CreateSeries(seriesNamePrefix + "whiskerseries" + _id, this._whiskerWidth, this._whiskerColor, pane);
            _ghostWhiskerSeries = CreateSeries(seriesNamePrefix + "whiskerseries-ghost" + _id, this._whiskerWidth, this._baselineColor, pane);

            // Neither box series gets a view color here. Normal boxes take BoxColor per point when
            // it is given, and ghost boxes always take the baseline color per point.
            BoxSeries = CreateSeries(seriesNamePrefix + "boxseries" + _id, this._boxWidth, null, pane);
            _ghostBoxSeries = CreateSeries(seriesNamePrefix + "boxseries-ghost" + _id, this._boxWidth, null, pane);

            // Mean markers are bars 0.07 wide. They are unaffected by BoxWidth.
            MeanSeries = CreateSeries(seriesNamePrefix + "meanseries" + _id, 0.07, this._whiskerColor, pane);
            _ghostMeanSeries = CreateSeries(seriesNamePrefix + "meanseries-ghost" + _id, 0.07, this._baselineColor, pane);
            MidBoxSeries = CreateSeries(seriesNamePrefix + "midboxseries" + _id, this._boxWidth, this._whiskerColor, pane);
            _ghostMidBoxSeries = CreateSeries(seriesNamePrefix + "midboxseries-ghost" + _id, this._boxWidth, this._baselineColor, pane);

            ComparisonSeries = CreateCompareSeries(seriesNamePrefix + "compare" + _id, pane);
        }


        /// <summary>
        /// Adds a qualitative range-bar series that is hidden from the legend. A null width or
        /// color keeps the view default. With a pane, the series is placed on that pane and on the
        /// first secondary axes, so the diagram must be an XYDiagram that already has at least one
        /// secondary X axis and one secondary Y axis.
        /// </summary>
        private Series CreateSeries(string name, double? barWidth, System.Drawing.Color? barColor, XYDiagramPane pane)
        {
            Series boxSeries = null;
            _chrt.Series.Add(name, ViewType.RangeBar);
            // The series is fetched back by name. PrepareChart has already removed older series
            // with this name created by an adapter with the same prefix.
            boxSeries = _chrt.Series[name];
            boxSeries.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative;
            boxSeries.ShowInLegend = false;

            var vw = boxSeries.View as RangeBarSeriesView;
            if (barColor.HasValue) vw.Color = barColor.Value;
            if (barWidth.HasValue) vw.BarWidth = barWidth.Value;
            vw.FillStyle.FillMode = FillMode.Solid;

            if (pane != null)
            {
                vw.Pane = pane;

                XYDiagram dgm = _chrt.Diagram as XYDiagram;
                vw.AxisX = dgm.SecondaryAxesX[0];
                vw.AxisY = dgm.SecondaryAxesY[0];
            }
            return boxSeries;
        }

        /// <summary>
        /// Same setup as CreateSeries, but as a point series that keeps its default color and
        /// marker size.
        /// </summary>
        private Series CreateCompareSeries(string name, XYDiagramPane pane)
        {
            Series boxSeries = null;
            _chrt.Series.Add(name, ViewType.Point);

            boxSeries = _chrt.Series[name];
            boxSeries.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Qualitative;
            boxSeries.ShowInLegend = false;

            var vw = boxSeries.View as PointSeriesView;

            if (pane != null)
            {
                vw.Pane = pane;

                XYDiagram dgm = _chrt.Diagram as XYDiagram;
                vw.AxisX = dgm.SecondaryAxesX[0];
                vw.AxisY = dgm.SecondaryAxesY[0];
            }

            return boxSeries;
        }
        // METHODS
        // Methods: General Formatting
        public Color WhiskerColor
        {
            get { return _whiskerColor; }
            // Recolors only the whisker stem and the two caps. The mean and median series were
            // also created in the whisker color but keep their old color.
            set
            {
                _whiskerColor = value;

                WhiskerTopSeries.View.Color = _whiskerColor;
                WhiskerBottomSeries.View.Color = _whiskerColor;
                WhiskerSeries.View.Color = _whiskerColor;
            }
        }


        /// <summary>
        /// Applies to the caps, the box and the median line in both the normal and ghost sets. It
        /// does not apply to the whisker stem or the mean markers.
        /// </summary>
        public float BoxWidth
        {
            get { return _boxWidth; }
            set
            {
                _boxWidth = value;
                (WhiskerTopSeries.View as RangeBarSeriesView).BarWidth = _boxWidth;
                (WhiskerBottomSeries.View as RangeBarSeriesView).BarWidth = _boxWidth;
                (BoxSeries.View as RangeBarSeriesView).BarWidth = _boxWidth;
                (MidBoxSeries.View as RangeBarSeriesView).BarWidth = _boxWidth;

                (_ghostWhiskerTopSeries.View as RangeBarSeriesView).BarWidth = _boxWidth;
                (_ghostWhiskerBottomSeries.View as RangeBarSeriesView).BarWidth = _boxWidth;
                (_ghostBoxSeries.View as RangeBarSeriesView).BarWidth = _boxWidth;
                (_ghostMidBoxSeries.View as RangeBarSeriesView).BarWidth = _boxWidth;

            }
        }
        /// <summary>
        /// Changes only the stem series of both sets.
        /// </summary>
        public float WhiskerWidth
        {
            get { return _whiskerWidth; }
            set
            {
                _whiskerWidth = value;
                (WhiskerSeries.View as RangeBarSeriesView).BarWidth = _whiskerWidth;
                (_ghostWhiskerSeries.View as RangeBarSeriesView).BarWidth = _whiskerWidth;
            }
        }

        /// <summary>
        /// Recolors the views of all ghost series. AddBox also colors each ghost box point from
        /// this property at the moment it is added.
        /// </summary>
        public Color BaselineColor
        {
            get { return _baselineColor; }
            set
            {
                _baselineColor = value;
                _ghostWhiskerSeries.View.Color = value;
                _ghostWhiskerTopSeries.View.Color = value;
                _ghostWhiskerBottomSeries.View.Color = value;
                _ghostBoxSeries.View.Color = value;
                _ghostMeanSeries.View.Color = value;
                _ghostMidBoxSeries.View.Color = value;
            }
        }

        /// <summary>
        /// The series stay on the chart, so AddBox can be used again afterwards. All custom labels
        /// are removed from the primary X axis and from every secondary X axis, including labels
        /// this adapter did not add.
        /// </summary>
        public void ClearPoints()
        {
            WhiskerSeries.Points.Clear();
            WhiskerTopSeries.Points.Clear();
            WhiskerBottomSeries.Points.Clear();
            BoxSeries.Points.Clear();
            MeanSeries.Points.Clear();
            MidBoxSeries.Points.Clear();
            ComparisonSeries.Points.Clear();

            _ghostWhiskerSeries.Points.Clear();
            _ghostWhiskerTopSeries.Points.Clear();
            _ghostWhiskerBottomSeries.Points.Clear();
            _ghostBoxSeries.Points.Clear();
            _ghostMeanSeries.Points.Clear();
            _ghostMidBoxSeries.Points.Clear();

            var chrtDgm = _chrt.Diagram as XYDiagram;
            // x axis
            chrtDgm.AxisX.CustomLabels.Clear();

            // secondary   x axis
            foreach (var sec in chrtDgm.SecondaryAxesX)
                sec.CustomLabels.Clear();
        }
        /// <summary>
        /// Uses the current point count of the chosen box series as x. Normal and ghost boxes are
        /// therefore counted separately. For example, after three normal boxes, the first ghost box
        /// still gets x = 0 and overlays the first box.
        /// </summary>
        public void AddBox(string argX, Box oneBox, bool ghostIt = false)
        {
            var series = ghostIt ? _ghostBoxSeries : BoxSeries;
            AddBox(argX, series.Points.Count, oneBox,ghostIt);
        }
        /// <summary>
        /// Adds one point at valX to each of the six series in the chosen set. The caps, median and
        /// mean points have equal low and high values, so they are zero-height bars.
        /// </summary>
        public void AddBox(string argX, int valX , Box oneBox , bool ghostIt = false)
        {
           var series = ghostIt ? _ghostBoxSeries : BoxSeries;

            int ptIndex = series.Points.AddRangePoint(valX, oneBox.LowerBox, oneBox.UpperBox);

            // Ghost boxes always use the baseline color and ignore BoxColor.
            if (ghostIt) series.Points[ptIndex].Color = this.BaselineColor;
            else if (oneBox.BoxColor.HasValue) series.Points[ptIndex].Color = oneBox.BoxColor.Value;
            series.Points[ptIndex].Tag = oneBox.Ordinal;

            var whiskerSeries = ghostIt ? _ghostWhiskerSeries : WhiskerSeries;
            whiskerSeries.Points.AddRangePoint(valX, oneBox.LowerWhisker, oneBox.UpperWhisker);

            var topWhiskerSeries = ghostIt ? _ghostWhiskerTopSeries : WhiskerTopSeries;
            // This series receives the cap at LowerWhisker, and the next one receives the cap at
            // UpperWhisker.
            topWhiskerSeries.Points.AddRangePoint(valX, oneBox.LowerWhisker, oneBox.LowerWhisker);

            var bottomWhiskerSeries = ghostIt ? _ghostWhiskerBottomSeries : WhiskerBottomSeries;
            bottomWhiskerSeries.Points.AddRangePoint(valX, oneBox.UpperWhisker, oneBox.UpperWhisker);

            var midSeries = ghostIt ? _ghostMidBoxSeries : MidBoxSeries;
            midSeries.Points.AddRangePoint(valX, oneBox.MidBox, oneBox.MidBox);

            var meanSeries = ghostIt ? _ghostMeanSeries : MeanSeries;
            meanSeries.Points.AddRangePoint(valX, oneBox.Mean, oneBox.Mean);

            // A null argX adds no label. Otherwise the label goes on the primary X axis and on
            // every secondary X axis, and a repeated call for the same x adds another label.
            if (argX != null)
            {
                var chrtDgm = _chrt.Diagram as XYDiagram;
                // x axis
                chrtDgm.AxisX.CustomLabels.Add(new CustomAxisLabel(argX, valX));

                // secondary   x axis
                foreach (var sec in chrtDgm.SecondaryAxesX)
                    sec.CustomLabels.Add(new CustomAxisLabel(argX, valX));
            }
        }
        /// <summary>
        /// x is the current number of comparison points. Markers therefore line up with boxes only
        /// if they are added in the same order, starting from x = 0.
        /// </summary>
        public void AddBoxCompare(double valY)
        {
            AddBoxCompare(ComparisonSeries.Points.Count, valY);
        }
        public void AddBoxCompare(int valX, double valY)
        {
            ComparisonSeries.Points.AddPoint(valX, valY);
        }
    }
}
