// Stand-in for ScottPlot 4's ScottPlot.Statistics population types: each population computes its
// statistics from its values; series group populations under a label and a colour.
using System;
using System.Drawing;
using System.Linq;

namespace ScottPlot.Statistics
{
    public class Population
    {
        public double[] values, sortedValues;
        public int count;
        /// <summary>
        /// This stub keeps only count, extremes, mean, median and quartiles, while ScottPlot 4's
        /// Population also computes spread and outlier statistics such as standard deviation,
        /// standard error and interquartile range.
        /// </summary>
        public double min, max, mean, median, Q1, Q3;

        public Population(double[] values)
        {
            if (values == null || values.Length == 0)
                throw new ArgumentException("a population needs at least one value");
            this.values = values;
            sortedValues = values.OrderBy(v => v).ToArray();
            count = values.Length;
            min = sortedValues[0];
            max = sortedValues[count - 1];
            mean = values.Average();
            median = Percentile(50);
            Q1 = Percentile(25);
            Q3 = Percentile(75);
        }

        /// <summary>Linear interpolation between the closest ranks.</summary>
        private double Percentile(double p)
        {
            double rank = p / 100 * (count - 1);
            int lo = (int)Math.Floor(rank), hi = (int)Math.Ceiling(rank);
            return sortedValues[lo] + (sortedValues[hi] - sortedValues[lo]) * (rank - lo);
        }
    }

    public class PopulationSeries
    {
        public Population[] populations;
        public string seriesLabel;
        public Color color;

        public PopulationSeries(Population[] populations, string seriesLabel = null)
        {
            this.populations = populations;
            this.seriesLabel = seriesLabel;
            color = Color.LightGray;
        }
    }

    public class PopulationMultiSeries
    {
        public PopulationSeries[] multiSeries;
        public int seriesCount, groupCount;

        public PopulationMultiSeries(PopulationSeries[] multiSeries)
        {
            this.multiSeries = multiSeries;
            seriesCount = multiSeries.Length;
            groupCount = multiSeries.Max(s => s.populations.Length);
        }
    }
}
