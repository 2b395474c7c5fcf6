/*
 * Checks the statistics helpers on small hand-worked data. Covered are the moments, percentiles
 * and histogram of a StatisticalArray under normal and log-normal fits, outlier removal at
 * construction, the learning-curve fit and the least-squares line. Every expected value can be
 * traced by hand from the input given in the test.
 */
using System;
using System.Linq;
using SOLVEREX.Libraries.GenAnalysis.Statistics;
using Xunit;

namespace GenAnalysis.Tests
{
    public class StatisticsTests
    {
        [Fact]
        public void NormalArray_GivesMomentsPercentilesAndHistogram()
        {
            // The sum is 40 over 8 values, so the mean is 5. Squared deviations add to 9 + 3 + 0 +
            // 4 + 16 = 32, so the sample deviation is sqrt(32 / 7). The middle pair 4 and 5 gives
            // the median 4.5, and 4, occurring three times, is the mode.
            var data = new double[] { 2, 4, 4, 4, 5, 5, 7, 9 };
            using var stats = new StatisticalArray(data);

            Assert.Equal("Normal", stats.DistributionName);
            Assert.Equal(5, stats.Mean, 9);
            Assert.Equal(Math.Sqrt(32.0 / 7), stats.StdDev, 9);
            Assert.Equal(4.5, stats.Median, 9);
            Assert.Equal(4, stats.Mode, 9);
            Assert.Equal(4.0, stats.SecondMoment, 9);          // population moment: 32 / 8
            Assert.True(stats.Skewness > 0);
            Assert.Equal(4, stats.PositionalPValue(25));        // rank ceil(0.25 * 9) = 3rd value
            Assert.Equal(5, stats.PValue(50), 6);               // normal fit: the median is the mean

            // A value goes in the bin whose lower edge it reaches: 2 in [2,4), the three 4s and
            // two 5s in [4,6), then 7 and 9 in the next two bins. Seven bins are expected, the
            // last two empty, and the frequencies still add up to the eight inputs.
            var hist = stats.GenerateHistogram(new StatisticalBase.HistorgramParams { Min = 0, Max = 10, BinSize = 2 });
            Assert.Equal(new[] { 0, 1, 5, 1, 1, 0, 0 }, hist.Items.Select(i => i.Frequency).ToArray());
            Assert.Equal(data.Length, hist.Items.Sum(i => i.Frequency));
        }

        [Fact]
        public void LogNormalArray_FitsTheLogs()
        {
            // The logs are 1, 2 and 3, so the fit has mu 2 and sigma 1, the sample deviation of
            // the logs, and the median is e^2.
            var data = new[] { Math.Exp(1), Math.Exp(2), Math.Exp(3) };
            using var stats = new StatisticalArray(data, false, true);

            Assert.Equal("Log Normal", stats.DistributionName);
            Assert.Equal(2, stats.Mu, 9);
            Assert.Equal(1, stats.Sigma, 9);
            Assert.Equal(Math.Exp(2), stats.PValue(50), 6);
            Assert.Equal(Math.Exp(2.5), stats.Mean, 6);         // e^(mu + sigma^2 / 2)
            Assert.Equal(6.184877, stats.Skewness, 6);          // (e^s2 + 2) sqrt(e^s2 - 1), s2 = sigma^2 = 1
            Assert.Equal(110.936392, stats.Kurtosis, 6);        // e^4s2 + 2 e^3s2 + 3 e^2s2 - 6
        }

        [Fact]
        public void RemoveOutlyers_DropsTheChauvenetOutlier()
        {
            // Twenty values cycle through 10.0 to 10.4 and one value is 1000. With removal on,
            // only the twenty remain, and the largest is 10.4.
            var data = Enumerable.Range(0, 20).Select(i => 10.0 + (i % 5) * 0.1).Concat(new[] { 1000.0 }).ToArray();

            using var stats = new StatisticalArray(data, true, false);

            Assert.Equal(20, stats.Count);
            Assert.Equal(10.4, stats.Max, 9);
        }

        [Fact]
        public void LearnCurve_RecoversPotentialAndRate()
        {
            // The input follows 10 + 100 e^(-0.1x) exactly for x from 0 to 9. The fit should
            // therefore recover potential 100 and rate 0.1 with quality 1, and return 13 points
            // for the 10 inputs.
            var y = Enumerable.Range(0, 10).Select(x => 10 + 100 * Math.Exp(-0.1 * x)).ToArray();

            var result = LearnCurve.GenerateLearnCurve(y, 3, false, false, 10);

            Assert.Equal(100, result.LearningPotential, 6);
            Assert.Equal(0.1, result.LearningRate, 6);
            Assert.Equal(13, result.Y.Length);
            Assert.Equal(1, result.FitQuality, 6);

            // The drilling fit takes 90 % of the smallest later non-zero value as the limit.
            var drilling = LearnCurve.GenerateLearnCurve(new double[] { 40, 12, 15, 0, 18 }, 0, true, false);
            // The later non-zero values are 12, 15 and 18, so the limit is 0.9 * 12 = 10.8 and the
            // potential is 40 - 10.8 = 29.2; the curve starts at the first value.
            Assert.Equal(10.8, drilling.CapabilityLimit, 9);
            Assert.Equal(29.2, drilling.LearningPotential, 9);
            Assert.Equal(40, drilling.Y[0], 9);
            // A flat series shows no learning, so the rate comes out as zero.
            Assert.Equal(0, LearnCurve.GenerateLearnCurve(new double[] { 10, 10, 10, 10 }, 0, true, false).LearningRate, 6);
        }

        [Fact]
        public void LearnCurve_TooFewNonZeroPoints_GivesEmptyResult()
        {
            // Only two of the three values are non-zero, too few for a fit. The result is still an
            // object, just with no curve.
            var result = LearnCurve.GenerateLearnCurve(new double[] { 5, 0, 3 }, 2, true, false);

            Assert.NotNull(result);
            Assert.Null(result.Y);
        }

        [Fact]
        public void LinearRegression_FitsSlopeAndIntercept()
        {
            double m = 0, b = 0;
            // The points lie exactly on y = 2x + 1, so the fitted line reproduces the y values.
            // Arrays of unequal length raise ApplicationException.
            var line = General.GenerateLinearRegressionLine(new double[] { 1, 2, 3, 4 }, new double[] { 3, 5, 7, 9 }, ref m, ref b);

            Assert.Equal(2, m, 9);
            Assert.Equal(1, b, 9);
            Assert.Equal(new double[] { 3, 5, 7, 9 }, line);
            Assert.Throws<ApplicationException>(() => General.LinearRegression(new double[] { 1, 2 }, new double[] { 1 }, ref m, ref b));
        }
    }
}
