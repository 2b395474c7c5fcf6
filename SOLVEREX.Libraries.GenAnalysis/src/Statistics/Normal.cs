/*
 * Implements the statistics model for a normal distribution on top of StatisticalBase. Location
 * and spread come from the base class's plain arithmetic helpers, and Mu/Sigma simply alias
 * Mean/StdDev. Moments, skewness and kurtosis are built from a population central moment. Density,
 * entropy and z-scores use the Gaussian formula with the fitted mean and deviation. Random samples
 * come from a Box–Muller step, and Chauvenet limits are derived from the sample's own mu and
 * sigma.
 */
using System;
using System.Linq;

namespace SOLVEREX.Libraries.GenAnalysis.Statistics
{
    public class Normal : StatisticalBase
    {
        public override double Mean(double[] values)
        {
            return ArithmeticMean(values);
        }

        public override double Mu(double[] values)
        {
            return Mean(values);
        }

        public override double StdDev(double[] values)
        {
            return ArithmeticStdDev(values);
        }

        public override double Sigma(double[] values)
        {
            return StdDev(values);
        }

        public override double Variance(double[] values)
        {
            return ArithmeticVariance(values);
        }

        public override double Median(double[] values)
        {
            return ArithmeticMedian(values);
        }

        public override double Mode(double[] values)
        {
            return ArithmeticMode(values);
        }

        /// <summary>
        /// Population central moment: the sum of (x - mean)^nth divided by n, not n - 1. For {1, 2,
        /// 3}, the mean is 2 and the second moment is (1 + 0 + 1) / 3 ≈ 0.667.
        /// </summary>
        public override double NthMoment(double[] values, int nth)
        {
            double numElements = values.Count();
            double mean = Mean(values);
            double mo2 = values.Sum(x => Math.Pow(x - mean, nth));
            return mo2 / numElements;
        }

        public override double Skewness(double[] values)
        {
            // https://www.itl.nist.gov/div898/handbook/eda/section3/eda35b.htm

            double m2 = this.NthMoment(values, 2);
            double m3 = this.NthMoment(values, 3);
            // Moment coefficient of skewness m3 / m2^1.5. When all samples are equal, m2 and m3
            // are both 0 and the result is NaN.
            double skewness = m3 / Math.Pow(m2, 3d / 2d);
            return skewness;
        }

        public override double Kurtosis(double[] values)
        {
            double m2 = this.NthMoment(values, 2);
            double m4 = this.NthMoment(values, 4);
            // Plain kurtosis m4 / m2², not excess kurtosis, so normally distributed data gives
            // about 3 rather than 0.
            double kurtosis = m4 / Math.Pow(m2, 2d);
            return kurtosis;
        }

        public override double Entropy(double[] values)
        {
            double mean = Mean(values);
            double sd = StdDev(values);
            // Sums -p·ln(p) over the sample points themselves, with p taken from the fitted
            // Gaussian, rather than integrating the density.
            double entropy = -values.Sum(x =>
            {
                double pdf = PDF(x, mean, sd);
                return pdf * Math.Log(pdf);
            });
            return entropy;
        }

        public override double RMS(double[] values)
        {
            // Raw root mean square of the values, not centred on the mean. For {3, 4}: sqrt((9 +
            // 16) / 2) ≈ 3.54.
            double ms = values.Sum(x => x * x);
            double rms = Math.Sqrt(ms / values.Count());
            return rms;
        }

        public override double zScore(double sampleValue, double mean, double stddev)
        {
            return this.InternalzScore(sampleValue, mean, stddev);
        }

        public override double[] zScores(double[] values)
        {
            // Mu and Sigma are computed once before the projection, so the set is not rescanned
            // for each element; ToArray forces the evaluation here.
            double mu = Mu(values), s = Sigma(values);
            var scores = values.Select(x => InternalzScore(x, mu, s));
            return scores.ToArray();
        }

        public override double[] zScores(double[] values, double mean, double stddev)
        {
            var scores = values.Select(x => InternalzScore(x, mean, stddev));
            return scores.ToArray();
        }

        public override double PValue(double dPercent, double[] adActualData)
        {
            return this.InternalPValue(dPercent, adActualData);
        }

        public override double PValue(double dPercent, double dMu, double dSigma)
        {
            return StatisticalBase.InternalPValue(dPercent, dMu, dSigma);
        }

        public override double PDF(double dX, double dMean, double dStdDev)
        {
            double dResult;
            // Gaussian density 1/(σ√(2π))·exp(-(x-μ)²/(2σ²)). At x = μ with σ = 1 it gives ≈
            // 0.3989. The inner braces only scope the temporaries.
            double dCalc1 = dStdDev * Math.Sqrt(2 * Math.PI);
            double dCalc2 = (1 / dCalc1);
            {
                double dCalc3 = -(Math.Pow((dX - dMean), 2));
                double dCalc4 = 2 * (Math.Pow(dStdDev, 2));
                dResult = dCalc2 * Math.Exp(dCalc3 / dCalc4);
            }
            return dResult;
        }

        public override double PDF(double dX, double[] values)
        {
            double mean = Mean(values);
            double stdDev = StdDev(values);
            return PDF(dX, mean, stdDev);
        }

        public override StatisticalArray RandomStatisticalArray(int iSamples, double dMean, double dStdDev)
        {
            // Takes the first iSamples values from the generator's sequence. The false, false
            // arguments keep every value and wrap it in a normal-model array.
            double[] dResult = RandomGenerator(dMean, dStdDev).Take(iSamples).ToArray();
            return new StatisticalArray(dResult, false, false);
        }

        public override StatisticalArray RandomStatisticalArray(int iSamples, double dMean, double dStdDev, IsOutlier oIsOutlier, ref int iLimitsHits)
        {
            double[] dResult = this.RandomArray(oIsOutlier, iSamples, dMean, dStdDev, ref iLimitsHits);
            return new StatisticalArray(dResult, false, false);
        }

        protected override double GenerateRandomSample(Random oRnd, double dMean, double dStdDev)
        {
            // Box–Muller transform: sqrt(-2 ln U1)·sin(2πU2) turns two uniform draws into one
            // standard normal value, which the next line scales by dStdDev and shifts by dMean.
            double dU1 = Math.Sqrt(-2 * Math.Log(oRnd.NextDouble())) * Math.Sin(2 * Math.PI * oRnd.NextDouble());
            double dRandom = dMean + dStdDev * dU1;
            return dRandom;
        }

        public override double GetChauvenetLimits(double[] values, out double dMinLimit, out double dMaxLimit)
        {
            int iActualSamples = values.Count();
            double dStdDev = Sigma(values);
            double dMean = Mu(values);

            // The delegate takes the deviation before the mean, so the argument order here must
            // match that signature.
            return this.InternalGetChauvenetLimits(iActualSamples, dStdDev, dMean, out dMinLimit, out dMaxLimit);
        }

        public override double GetChauvenetLimits(int iActualSamples, double dStdDev, double dMean, out double dMinLimit, out double dMaxLimit)
        {
            return InternalGetChauvenetLimits(iActualSamples, dStdDev, dMean, out dMinLimit, out dMaxLimit);
        }
    }
}
