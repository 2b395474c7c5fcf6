/*
 * Enumerations for graph types, date grouping steps, axis alignment and representation, plus flag
 * sets for curve, Y-axis and X-axis options. Description attributes supply display text for the
 * members that carry them. The flag enums are combined bitwise, as CurveProperties does with
 * CurveOptions.
 */
using SOLVEREX.Libraries.GenXPlotCommon;
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;

namespace GenXPlotIV
{
    public class Enums : XPlotEnumsCommon
    {
        /// <summary>
        /// Values are explicit and not contiguous, since 2 and 5 are unused, so code must not treat
        /// them as ordinal positions.
        /// </summary>
        public enum GraphType
        {
            /// <summary>
            /// Display as a scatter plot with no lines
            /// </summary>
            Scatter = 0,
            /// <summary>
            /// Standard Line Chart
            /// </summary>
            Lines = 1,
            Step = 3,
            Curves = 4,
            Bars = 6,
            [Description("Horizontal Bars")]
            HorizontalBars = 7,
            Cubes = 8,

            Area = 9,
            [Description("Curved Area")]
            CurvedArea = 10,


        };

        /// <summary>
        /// Seconds comes last with implicit value 8, so the numeric order does not follow duration.
        /// </summary>
        public enum DateGroupingType
        {
            None,
            Minutes,
            Hours,
            Days,
            Weeks,
            Months,
            Quarters,
            Years,
            Seconds
        };

        public enum AxisAlignmentEnum { Near, Far, Zero, Center }

        public enum Representation { Cartesian, HorizontalCartesian, Radar }

        /// <summary>
        /// Each member is its own bit, so any mix fits one value; for example, Visible with
        /// ShowMarkers is 9.
        /// </summary>
        [Flags]
        public enum CurveOptions {
            [Description("None")]
            None = 0,
            [Description("Show Markers")]
            ShowMarkers = 1,
            [Description("Variable Marker Size")]
            MarkerSizeDependsOnQuantity = 2,
            [Description("Show Point Labels")]
            ShowPointLabels = 4,
            [Description("Visible")]
            Visible = 8,
            [Description("Show Stacked Point Labels")]
            ShowStackedTotals = 16,
            [Description("Stacked")]
            Stacked = 32
        }

        /// <summary>
        /// Bits 32, 64, 256 and 512 are unused, and Inverted has no Description attribute.
        /// </summary>
        [Flags]
        public enum YAxisOptions { 
            [Description("None")]
            None = 0,
            /// <summary>
            /// If not set (default), Y-axis is on the near (left) side
            /// </summary>
            [Description("Opposite Axis Alignment")]
            RightAligned = 1, 
            /// <summary>
            /// Invert the Y-axis scale
            /// </summary>
            Inverted = 2, 
            /// <summary>
            /// If set, Y-scale start's at 0, otherwise, uses a bit of margin. Depends on data being distributed either above of below 0.
            /// </summary>
            [Description("Zero Based")]
            ZeroBased = 4, 
            /// <summary>
            /// Turns Y-axis text and ticks off if not set
            /// </summary>
            [Description("Scale Visible")]
            Visible = 8, 
            /// <summary>
            /// Turns on the horizontal gridlines
            /// </summary>
            [Description("Show Horizontal Grid Lines")]
            HorizontalGrid = 16, 
            /// <summary>
            /// Use a logarithmic scale instead of the default linear scale
            /// </summary>
            [Description("Use Logarithmic Scale")]
            UseLogarithmicScale = 128,
            [Description("Allow Scale Breaks")]
            ScaleBreaks = 1024,
        }

        /// <summary>
        /// Uses the same values as the matching YAxisOptions members: Inverted is 2 and
        /// UseLogarithmicScale is 128.
        /// </summary>
        [Flags]
        public enum XAxisOptions
        {
            None = 0,
            Inverted = 2,
            UseLogarithmicScale = 128, //Use a logarithmic scale instead of the default linear scale     
        }
    }
}
