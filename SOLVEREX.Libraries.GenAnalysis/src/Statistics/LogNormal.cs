/*
 * Log-normal version of StatisticalBase: parameters are estimated on the natural logs of the
 * samples, and results are mapped back to the original scale by exponentiating. Mu and Sigma are
 * the log-space mean and standard deviation. Nearly every other member recomputes both from the
 * array on each call, repeating the log transform each time. Inputs must be positive, since
 * Math.Log gives negative infinity for zero and NaN for negatives, and these carry into every
 * result. An empty array yields mu and sigma of 0.
 */
using System;
using System.Linq;
using System.Security.Cryptography;

namespace SOLVEREX.Libraries.GenAnalysis.Statistics
{
    public class LogNormal : StatisticalBase
    {
        #region Central Tendency

        /// <summary>
        /// Converts from normal distribution to log normal distribution mean
        /// </summary>
        /// <param name="values"></param>
        /// <returns></returns>
        public override double Mean(double[] values)
        {
            // The mean is derived from the log-space mu and sigma rather than averaged from the
            // raw samples.
            double dMu = 0;
            double dSigma = 0;

            //Log, Mean, Stdev
            dMu = Mu(values);
            dSigma = Sigma(values);

            return NormalMeanFromLog(dMu, dSigma);
        }

        /// <summary>
        /// Calculates the log normal distribution's mu value
        /// </summary>
        /// <param name="values"></param>
        /// <returns></returns>
        public override double Mu(double[] values)
        {
            double dMu = 0;

            if (values.Count() != 0)
            {
                double[] logValues = values.Select(d => Math.Log(d)).ToArray();
                // Example: {10, 100, 1000} has logs 2.303, 4.605 and 6.908, so mu is 4.605, whose
                // exponential is the median 100.
                dMu = ArithmeticMean(logValues);
            }

            return dMu;
        }

        #endregion

        #region Dispersion

        /// <summary>
        /// The spread of the original-scale values, derived from the log-space mu and sigma rather
        /// than computed from the raw samples.
        /// </summary>
        public override double StdDev(double[] values)
        {
            double dMu = Mu(values);
            double dSigma = Sigma(values);

            return NormalStdDevFromLog(dMu, dSigma);
        }

        /// <summary>
        /// Standard deviation of the logs. This is the σ that every closed-form formula here uses,
        /// not the spread of the raw values.
        /// </summary>
        public override double Sigma(double[] values)
        {
            double dSigma = 0;

            if (values.Count() != 0)
            {
                double[] logValues = values.Select(d => Math.Log(d)).ToArray();
                dSigma = ArithmeticStdDev(logValues);
            }

            return dSigma;
        }

        public override double Variance(double[] values)
        {
            double result;
            double dMu = 0;

            dMu = Mu(values);
            double dSigma = Sigma(values);

            // Closed-form variance (e^σ² − 1)·e^(2μ+σ²); e.g. μ = 0 and σ = 1 give (2.718 −
            // 1)·2.718 ≈ 4.67.
            result = (Math.Exp(Math.Pow(dSigma, 2)) - 1) * Math.Exp(2 * dMu + Math.Pow(dSigma, 2));

            return result;
        }

        #endregion

        #region Shape Parameters

        /// <summary>
        /// e^μ; e.g. μ = ln 100 and σ = 0.5 give a median of 100 and a mode of 100·e^(−0.25) ≈
        /// 77.9. The mode, e^(μ−σ²), is always at or below the median.
        /// </summary>
        public override double Median(double[] values)
        {
            double dMu = 0;

            dMu = Mu(values);

            return Math.Exp(dMu);
        }

        public override double Mode(double[] values)
        {
            double dMu = 0;

            dMu = Mu(values);
            double dSigma = Sigma(values);

            return Math.Exp(dMu - Math.Pow(dSigma, 2));
        }

        /// <summary>
        /// Skew specifies whether the distribution has a
        ///  long tail to left 
        ///  long tail to right 
        ///  or no long tail. 
        ///  A symmetrical distribution, such as Normal distribution, exhibits no skew. 
        ///  A distribution with a long tail to the left exhibits a negative skew, 
        ///  whereas a distribution with a long tail to the right exhibits a positive skew. 
        ///  Generally, a skew of ±0.5 indicates a substantial amount of skew.
        /// </summary>
        /// <param name="values"></param>
        /// <returns></returns>
        public override double Skewness(double[] values)
        {
            double dSigma = Sigma(values);
            double result = Math.Exp(Math.Pow(dSigma, 2));

            return Math.Sqrt(result - 1) * (result + 2);
        }

        /// <summary>
        /// Return the exact nth moment from the probability density function itelf
        /// E[X^n]=∫_0^∞ x^n PDF(x) dx=e^(n μ+1/2 n^2 σ^2 )
        /// </summary>
        /// <param name="values"></param>
        /// <param name="n"></param>
        /// <returns></returns>
        public override double NthMoment(double[] values, int n)
        {

            double dSigma = Sigma(values);
            double dMu = Mu(values);

            // n = 1 reduces to the mean e^(μ+σ²/2); e.g. μ = 0, σ = 1 and n = 2 give e^2 ≈ 7.39.
            double result = Math.Exp(n * dMu + 0.5 * (Math.Pow(n, 2) * Math.Pow(dSigma, 2)));

            return result;
        }

        /// <summary>
        /// Measures whether data are peaked or flat relative to a normal distribution.
        /// A dataset with high kurtosis tends to have a distinct peak near the mean, 
        /// decline rather rapidly, and have heavy tails. 
        /// A dataset with low kurtosis tends to have a flat top near the mean rather than a sharp peak. 
        /// A uniform distribution would be the extreme case. 
        /// The kurtosis of a normal distribution is 3. 
        /// If a given distribution has a kurtosis less than 3, 
        /// it is said to be playkurtic, which means it tends to produce fewer and less extreme outliers than 
        /// the normal distribution. 
        /// If a given distribution has a kurtosis greater than 3, 
        /// it is said to be leptokurtic, which means it tends to produce more outliers than the normal distribution
        /// </summary>
        /// <param name="values"></param>
        /// <returns></returns>
        public override double Kurtosis(double[] values)
        {
            double dSigma = Sigma(values);
            double dSigma2 = Math.Pow(dSigma, 2);

            return Math.Exp(4 * dSigma2) + 2 * Math.Exp(3 * dSigma2) + 3 * Math.Exp(2 * dSigma2) - 6;
        }

        #endregion

        #region Special Properties

        /// <summary>
        /// Sums −p·ln p, with p the fitted density evaluated at each sample, so the result depends
        /// on the sample count and values and not only on μ and σ.
        /// </summary>
        public override double Entropy(double[] values)
        {
            double dMu = Mu(values);
            double dSigma = Sigma(values);

            double result = -1 * values.Sum(x => this.PDF(x, dMu, dSigma) * Math.Log(this.PDF(x, dMu, dSigma)));

            return result;
        }

        /// <summary>
        /// Root Mean Square isn't really used for log normal distributions.  
        /// There are no properties or values based on this calculation.
        /// </summary>
        /// <param name="values"></param>
        /// <returns></returns>
        public override double RMS(double[] values)
        {
            return double.NaN;
        }

        #endregion

        /// <summary>
        /// The sample is logged here, so dMu and dSigma must be log-space values, such as those
        /// returned by Mu and Sigma.
        /// </summary>
        public override double zScore(double sampleValue, double dMu, double dSigma)
        {
            return InternalzScore(Math.Log(sampleValue), dMu, dSigma);
        }

        public override double[] zScores(double[] values)
        {
            double dMu = Mu(values);
            double dSigma = Sigma(values);

            // Each value is scored against the mu and sigma fitted to the same array.
            var query = values.Select(x => InternalzScore(Math.Log(x), dMu, dSigma));

            double[] zScores = query.ToArray();

            return zScores;
        }

        public override double[] zScores(double[] values, double mu, double sigma)
        {
            var query = values.Select(x => InternalzScore(Math.Log(x), mu, sigma));

            double[] zScores = query.ToArray();

            return zScores;
            }

        /// <summary>
        /// The value from InternalPValue is exponentiated back to the original scale, e.g. 4.605
        /// becomes 100.
        /// </summary>
        public override double PValue(double dPercent, double[] adActualData)
        {
            double dPValue = this.InternalPValue(dPercent, adActualData);

            // Exponentiate
            dPValue = Math.Exp(dPValue);

            return dPValue;
        }

        public override double PValue(double dPercent, double dMu, double dSigma)
        {
            double dPValue = StatisticalBase.InternalPValue(dPercent, dMu, dSigma);

            // Exponentiate
            dPValue = Math.Exp(dPValue);

            return dPValue;
        }

        /// <summary>
        /// Density at x &gt; 0 for log-space μ and σ. The extra 1/x factor makes it differ from the
        /// normal density of ln x.
        /// </summary>
        public override double PDF(double dX, double dMu, double dSigma)
        {
            //Probability = exp(-(log(x) - μ)^2 /(2σ^2)) / (sqrt(2 pi) x σ)   )
            double dPDF = 1 / (Math.Sqrt(2 * Math.PI) * dX * dSigma) * Math.Exp(-Math.Pow(Math.Log(dX) - dMu, 2) / (2 * Math.Pow(dSigma, 2)));

            return dPDF;
        }

        public override double PDF(double dX, double[] values)
        {
            double dMu = 0;
            double dSigma = 0;

            dMu = Mu(values);
            dSigma = Sigma(values);

            return this.PDF(dX, dMu, dSigma);
        }

        /// <summary>
        /// Passing true as the third argument, the position that TimeAnalysis fills from
        /// UseLogNormal, wraps the samples as log-normal data.
        /// </summary>
        public override StatisticalArray RandomStatisticalArray(int iSamples, double dMu, double dSigma)
        {
            double[] zScores = RandomGenerator(dMu, dSigma).Take(iSamples).ToArray();

            return new StatisticalArray(zScores, false, true);
        }

        //Random STatistical Array: Ignore Outliers
        public override StatisticalArray RandomStatisticalArray(int iSamples, double dMu, double dSigma, StatisticalBase.IsOutlier oIsOutlier, ref int iLimitsHits)
        {
            double[] zScores = RandomArray(oIsOutlier, iSamples, dMu, dSigma, ref iLimitsHits);
            return new StatisticalArray(zScores, false, true);
        }

        //Override with formula for log normal distribution
        protected override double GenerateRandomSample(Random oRnd, double dMu, double dSigma)
        {
            // Box–Muller: two uniform draws give a standard normal z = √(−2 ln U1)·sin(2πU2), and
            // e^(μ+σz) turns it into a log-normal sample. For example, z = 1, μ = ln 100 and σ =
            // 0.5 give 100·e^0.5 ≈ 164.9.
            double dZround = Math.Sqrt(-2 * Math.Log(oRnd.NextDouble())) * Math.Sin((2 * Math.PI) * oRnd.NextDouble());
            //Unrounded Exponent
            double dexpZunround = Math.Exp(dMu + dSigma * dZround);

            return dexpZunround;
        }

        /// <summary>
        /// The count and the log-space parameters come from the same array; the overload called
        /// next takes sigma before mu.
        /// </summary>
        public override double GetChauvenetLimits(double[] values, out double dMinLimit, out double dMaxLimit)
        {
            int iCount = values.Count();
            double dSigma = Sigma(values);
            double dMu = Mu(values);

            double dSumCount = GetChauvenetLimits(iCount, dSigma, dMu, out dMinLimit, out dMaxLimit);

            return dSumCount;
        }

        //Specialized to get around ranges
        public override double GetChauvenetLimits(int iActualSamples, double dSigma, double dMu, out double dMinLimit, out double dMaxLimit)
        {
            // The limits come back from InternalGetChauvenetLimits in log space and are
            // exponentiated, so they sit unevenly around the median. For example, log limits of ln
            // 100 ± 1 become about 36.8 and 271.8, which is 63 below and 172 above the median of
            // 100.
            double dSumCount;
            double dMinLimitInternal = 0;
            double dMaxLimitInternal = 0;
            dSumCount = InternalGetChauvenetLimits(iActualSamples, dSigma, dMu, out dMinLimitInternal, out dMaxLimitInternal);

            //These values are logarithmic, convert them all back
            dMinLimit = Math.Exp(dMinLimitInternal);
            dMaxLimit = Math.Exp(dMaxLimitInternal);

            return dSumCount;
        }
    }
}
