/*
 * Provides the shared machinery for the normal and log-normal statistics subclasses. A factory
 * picks the subclass, and its abstract members (Mu, Sigma, Median, PDF, GenerateRandomSample,
 * GetChauvenetLimits) feed the concrete helpers here. Percentiles are read by interpolating a
 * standard normal table, and Chauvenet limits come from a sample-count table, interpolated between
 * keys. Histograms and density curves are built from the data. Random sampling uses one static
 * Random, from which each generating method seeds a fresh Random of its own. The standard normal
 * table is static but is only filled when an instance is constructed, so the static lookups need
 * an instance to exist first.
 */
namespace SOLVEREX.Libraries.GenAnalysis.Statistics
{
	using System;
	using System.Collections.Generic;
	using System.Linq;

	/// <summary>
	///     Base Class for Statistics functions
	/// </summary>
	public abstract class StatisticalBase
	{
		/// <summary>
		/// Maps a sample count to how many standard deviations either side of the mean the
		/// Chauvenet limits span. The constructor adds the keys in ascending order, which the
		/// interpolation scan relies on.
		/// </summary>
		protected Dictionary<int, double> m_dicChavTable;

		/// <summary>
		/// Shared by all instances. The generating methods take one integer from it to seed a
		/// private Random each, rather than drawing samples from it directly.
		/// </summary>
		protected static Random m_oRandSeed = new Random();

		/// <summary>
		///     Initializes a new instance of the <see cref="StatisticalBase"/> class.
		/// </summary>
		public StatisticalBase()
			: base()
		{
			// Keys above 10 are not contiguous, so counts such as 11 or 45 are resolved by
			// InterpolatedChauvenetLookup instead of a direct lookup.
			m_dicChavTable = new Dictionary<int, double>();
			m_dicChavTable.Add(2, 1.15);
			m_dicChavTable.Add(3, 1.38);
			m_dicChavTable.Add(4, 1.54);
			m_dicChavTable.Add(5, 1.65);
			m_dicChavTable.Add(6, 1.73);
			m_dicChavTable.Add(7, 1.81);
			m_dicChavTable.Add(8, 1.86);
			m_dicChavTable.Add(9, 1.91);
			m_dicChavTable.Add(10, 1.96);
			m_dicChavTable.Add(12, 2.04);
			m_dicChavTable.Add(14, 2.10);
			m_dicChavTable.Add(16, 2.15);
			m_dicChavTable.Add(18, 2.20);
			m_dicChavTable.Add(20, 2.24);
			m_dicChavTable.Add(25, 2.33);
			m_dicChavTable.Add(30, 2.39);
			m_dicChavTable.Add(40, 2.49);
			m_dicChavTable.Add(50, 2.57);
			m_dicChavTable.Add(60, 2.64);
			m_dicChavTable.Add(80, 2.74);
			m_dicChavTable.Add(100, 2.81);
			m_dicChavTable.Add(150, 2.93);
			m_dicChavTable.Add(200, 3.02);
			m_dicChavTable.Add(300, 3.14);
			m_dicChavTable.Add(400, 3.23);
			m_dicChavTable.Add(500, 3.29);
			m_dicChavTable.Add(1000, 3.48);

			// Fill the Standard Normal Table.
			StandardNormalValues = GenerateStandardNormalValues();
		}

		/// <summary>
		/// Factory method for statistics that returns an object that calculates either a normal or log-normal distribution.
		/// </summary>
		/// <param name="bUseLogNormal">A value indicating whether the returned object should calculate a log-normal distribution. If this is false, the returned object calculates a normal 
		/// distribution.</param>
		/// <returns>An object that can calculate normal distribution properties, such as mean and standard deviation, if <paramref name="bUseLogNormal"/> is false. An object that can 
		/// calculate log-normal distribution properties, such as mean and standard deviation, if <paramref name="bUseLogNormal"/> is true.</returns>
		public static StatisticalBase StatisticsFactory(bool bUseLogNormal)
		{
			StatisticalBase oBase;

			// Each call creates a new instance, so each call also rebuilds the static standard
			// normal table in the constructor.
			if (bUseLogNormal)
				oBase = new LogNormal();
			else
				oBase = new Normal();

			return oBase;
		}

		/// <summary>
		/// Replaces the shared generator with a new default-seeded one; Random objects already
		/// seeded from the old one keep their own sequences.
		/// </summary>
		public static void ReSeed()
		{
			m_oRandSeed = new Random();
		}

		/// <summary>
		/// Exposes the shared generator itself, so draws a caller takes from it shift the seeds
		/// later given to WillItHappen, RandomGenerator and RandomArray.
		/// </summary>
		public static Random RandomSeed
		{
			get { return m_oRandSeed; }
		}

		/// <summary>
		/// Returns true with the given probability. Exactly 1 and 0 are answered without drawing;
		/// otherwise a draw from [0, 1) is compared with the fraction, so 0.25 succeeds when the
		/// draw is at most 0.25.
		/// </summary>
		public static bool WillItHappen(double dLikelyhoodFaction)
		{
			// The private generator is seeded before the range check, so even a rejected call
			// advances the shared generator by one draw.
			Random oRandSeed = new Random(m_oRandSeed.Next());
			if (dLikelyhoodFaction < 0 || dLikelyhoodFaction > 1)
				throw new ArgumentOutOfRangeException("dLikelyhoodFaction", dLikelyhoodFaction, "Value cannot be less than 0 or greater than 1");
			
			bool bReturn;

			if (dLikelyhoodFaction == 1)
				bReturn = true;
			else if (dLikelyhoodFaction == 0)
				bReturn = false;
			else
			{
				double dRnd = oRandSeed.NextDouble();
				bReturn = dRnd <= dLikelyhoodFaction;
			}
			return bReturn;
		}

		#region Standard Normal Values

		/// <summary>
		/// Rows of z-score and cumulative fraction from -4 to 4 in steps of 0.1, in ascending
		/// order, which the pairwise scan in InternalPValue depends on. Every instance constructor
		/// assigns it, so it stays null until the first instance exists.
		/// </summary>
		internal static List<StandardNormalValue> StandardNormalValues { get; private set; }

		private static List<StandardNormalValue> GenerateStandardNormalValues()
		{
			List<StandardNormalValue> oReturn = new List<StandardNormalValue>();

			oReturn.Add(new StandardNormalValue(-4, 3.1671E-05 ));
			oReturn.Add(new StandardNormalValue(-3.9, 4.8096E-05 ));
			oReturn.Add(new StandardNormalValue(-3.8, 7.2348E-05 ));
			oReturn.Add(new StandardNormalValue(-3.7, 0.0001078 ));
			oReturn.Add(new StandardNormalValue(-3.6, 0.000159109 ));
			oReturn.Add(new StandardNormalValue(-3.5, 0.000232629 ));
			oReturn.Add(new StandardNormalValue(-3.4, 0.000336929 ));
			oReturn.Add(new StandardNormalValue(-3.3, 0.000483424 ));
			oReturn.Add(new StandardNormalValue(-3.2, 0.000687138 ));
			oReturn.Add(new StandardNormalValue(-3.1, 0.000967603 ));
			oReturn.Add(new StandardNormalValue(-3, 0.001349898 ));
			oReturn.Add(new StandardNormalValue(-2.9, 0.001865813 ));
			oReturn.Add(new StandardNormalValue(-2.8, 0.00255513 ));
			oReturn.Add(new StandardNormalValue(-2.7, 0.003466974 ));
			oReturn.Add(new StandardNormalValue(-2.6, 0.004661188 ));
			oReturn.Add(new StandardNormalValue(-2.5, 0.006209665 ));
			oReturn.Add(new StandardNormalValue(-2.4, 0.008197536 ));
			oReturn.Add(new StandardNormalValue(-2.3, 0.01072411 ));
			oReturn.Add(new StandardNormalValue(-2.2, 0.013903448 ));
			oReturn.Add(new StandardNormalValue(-2.1, 0.017864421 ));
			oReturn.Add(new StandardNormalValue(-2, 0.022750132 ));
			oReturn.Add(new StandardNormalValue(-1.9, 0.02871656 ));
			oReturn.Add(new StandardNormalValue(-1.8, 0.035930319 ));
			oReturn.Add(new StandardNormalValue(-1.7, 0.044565463 ));
			oReturn.Add(new StandardNormalValue(-1.6, 0.054799292 ));
			oReturn.Add(new StandardNormalValue(-1.5, 0.066807201 ));
			oReturn.Add(new StandardNormalValue(-1.4, 0.080756659 ));
			oReturn.Add(new StandardNormalValue(-1.3, 0.096800485 ));
			oReturn.Add(new StandardNormalValue(-1.2, 0.11506967 ));
			oReturn.Add(new StandardNormalValue(-1.1, 0.135666061 ));
			oReturn.Add(new StandardNormalValue(-1, 0.158655254 ));
			oReturn.Add(new StandardNormalValue(-0.9, 0.184060125 ));
			oReturn.Add(new StandardNormalValue(-0.8, 0.211855399 ));
			oReturn.Add(new StandardNormalValue(-0.7, 0.241963652 ));
			oReturn.Add(new StandardNormalValue(-0.6, 0.274253118 ));
			oReturn.Add(new StandardNormalValue(-0.5, 0.308537539 ));
			oReturn.Add(new StandardNormalValue(-0.4, 0.344578258 ));
			oReturn.Add(new StandardNormalValue(-0.3, 0.382088578 ));
			oReturn.Add(new StandardNormalValue(-0.2, 0.420740291 ));
			oReturn.Add(new StandardNormalValue(-0.1, 0.460172163 ));
			oReturn.Add(new StandardNormalValue(0, 0.5 ));
			oReturn.Add(new StandardNormalValue(0.1, 0.539827837 ));
			oReturn.Add(new StandardNormalValue(0.2, 0.579259709 ));
			oReturn.Add(new StandardNormalValue(0.3, 0.617911422 ));
			oReturn.Add(new StandardNormalValue(0.4, 0.655421742 ));
			oReturn.Add(new StandardNormalValue(0.5, 0.691462461 ));
			oReturn.Add(new StandardNormalValue(0.6, 0.725746882 ));
			oReturn.Add(new StandardNormalValue(0.7, 0.758036348 ));
			oReturn.Add(new StandardNormalValue(0.8, 0.788144601 ));
			oReturn.Add(new StandardNormalValue(0.9, 0.815939875 ));
			oReturn.Add(new StandardNormalValue(1, 0.841344746 ));
			oReturn.Add(new StandardNormalValue(1.1, 0.864333939 ));
			oReturn.Add(new StandardNormalValue(1.2, 0.88493033 ));
			oReturn.Add(new StandardNormalValue(1.3, 0.903199515 ));
			oReturn.Add(new StandardNormalValue(1.4, 0.919243341 ));
			oReturn.Add(new StandardNormalValue(1.5, 0.933192799 ));
			oReturn.Add(new StandardNormalValue(1.6, 0.945200708 ));
			oReturn.Add(new StandardNormalValue(1.7, 0.955434537 ));
			oReturn.Add(new StandardNormalValue(1.8, 0.964069681 ));
			oReturn.Add(new StandardNormalValue(1.9, 0.97128344 ));
			oReturn.Add(new StandardNormalValue(2, 0.977249868 ));
			oReturn.Add(new StandardNormalValue(2.1, 0.982135579 ));
			oReturn.Add(new StandardNormalValue(2.2, 0.986096552 ));
			oReturn.Add(new StandardNormalValue(2.3, 0.98927589 ));
			oReturn.Add(new StandardNormalValue(2.4, 0.991802464 ));
			oReturn.Add(new StandardNormalValue(2.5, 0.993790335 ));
			oReturn.Add(new StandardNormalValue(2.6, 0.995338812 ));
			oReturn.Add(new StandardNormalValue(2.7, 0.996533026 ));
			oReturn.Add(new StandardNormalValue(2.8, 0.99744487 ));
			oReturn.Add(new StandardNormalValue(2.9, 0.998134187 ));
			oReturn.Add(new StandardNormalValue(3, 0.998650102 ));
			oReturn.Add(new StandardNormalValue(3.1, 0.999032397 ));
			oReturn.Add(new StandardNormalValue(3.2, 0.999312862 ));
			oReturn.Add(new StandardNormalValue(3.3, 0.999516576 ));
			oReturn.Add(new StandardNormalValue(3.4, 0.999663071 ));
			oReturn.Add(new StandardNormalValue(3.5, 0.999767371 ));
			oReturn.Add(new StandardNormalValue(3.6, 0.999840891 ));
			oReturn.Add(new StandardNormalValue(3.7, 0.9998922 ));
			oReturn.Add(new StandardNormalValue(3.8, 0.999927652 ));
			oReturn.Add(new StandardNormalValue(3.9, 0.999951904 ));
			oReturn.Add(new StandardNormalValue(4, 0.999968329 ));			

			return oReturn;
		}
		#endregion

		#region StaticMethods
		/// <summary>
		/// Both static predicates match the IsOutlier delegate so they can be passed to
		/// RandomArray. They ignore count, mean and deviation and test only the sign: zero is
		/// rejected here, and only negatives in the next one.
		/// </summary>
		public static bool IsNegativeOrZeroOutlier(int iSamples, double dMean, double dStdDev, double dCurrentValue)
		{
			return (dCurrentValue <= 0);
		}

		public static bool IsNegativeOutlier(int iSamples, double dMean, double dStdDev, double dCurrentValue)
		{
			return (dCurrentValue < 0);
		}
		/// <summary>
		/// Checks for non-decreasing order by comparing neighbours; equal neighbours pass, and
		/// arrays of zero or one element return true.
		/// </summary>
		public static bool IsSorted(double[] values)
		{
			for (int i = 1; i < values.Count(); i++)
			{
				if (values[i - 1] > values[i])
				{
					return false;
				}
			}
			return true;
		}
		#endregion

		#region Instance Members

		/// <summary>
		///     Gets the Arithmetic Mean of an array of numbers.
		/// </summary>
		/// <param name="adInputData">The array for which to compute a mean.</param>
		/// <returns>The mean of the input array</returns>
		public abstract double Mean(double[] adInputData);

		/// <summary>
		///     Gets the Mu parameter of the underlying probability distribution.
		///     If the probability distribution is normal, this returns the same value as <see cref="Mean(double[])"/>. 
		/// </summary>
		/// <param name="adInputData">The array for which to compute a mean.</param>
		/// <returns>The Mu of the input array</returns>
		public abstract double Mu(double[] adInputData);

		public abstract double Median(double[] adInputData);

		public abstract double Mode(double[] adInputData);

		/// <summary>
		///     Gets the Max value of an array of numbers
		/// </summary>
		/// <param name="adInputData">The array for which to compute a max.</param>
		/// <returns>The maximum value of the input array</returns>
		public static double Max(double[] adInputData)
		{
			// Starts at the most negative double so any element replaces it; an empty array
			// returns Double.MinValue.
			double dReturn = Double.MinValue;

			for (int i = 0; i <= adInputData.Count() - 1; i++)
				dReturn = Math.Max(dReturn, adInputData[i]);

			return dReturn;
		}

		/// <summary>
		///     Gets the minimum value of an array of numbers
		/// </summary>
		/// <param name="adInputData">The array for which to compute a minimum.</param>
		/// <returns>The minimunm value of the input array</returns>
		public static double Min(double[] adInputData)
		{
			// Starts at the largest double so any element replaces it; an empty array returns
			// Double.MaxValue.
			double dReturn = Double.MaxValue;

			for (int i = 0; i <= adInputData.Count() - 1; i++)
				dReturn = Math.Min(dReturn, adInputData[i]);

			return dReturn;
		}

		/// <summary>
		/// Interquartile range as the upper-half median minus the lower-half median of the sorted
		/// data; for an odd count the middle element is left out of both halves. For 1..5 the
		/// halves are {1,2} and {4,5}, and for 1..6 they are {1,2,3} and {4,5,6}. The halves go
		/// through the subclass's Median, so the result follows that median's definition.
		/// </summary>
		public double IQR(double[] values)
		{
			int count = values.Count();
			int halfInd = count / 2;
			double[] sortedValues = values.OrderBy(x => x).ToArray();
			double[] firstHalf = null;
			double[] lastHalf = null;

			//Even number of entries in the array
			if (count % 2 == 0)
			{
				firstHalf = sortedValues.Take(halfInd).ToArray();
				lastHalf = sortedValues.Skip(halfInd).ToArray();
			}
			else //Odd number of entries in array
			{
				firstHalf = sortedValues.Take(halfInd).ToArray();
				lastHalf = sortedValues.Skip(halfInd + 1).ToArray();
			}

			double firstMedian = Median(firstHalf);
			double lastMedian = Median(lastHalf);

			double result = lastMedian - firstMedian;

			return result;
		}

		public abstract double StdDev(double[] adInputData);

		public abstract double Sigma(double[] adInputData);

		public abstract double Variance(double[] adInputData);

		public abstract double NthMoment(double[] adInputData, int n);

		public abstract double Skewness(double[] adInputData);

		public abstract double Kurtosis(double[] adInputData);

		public abstract double Entropy(double[] adInputData);

		/// <summary>
		///     Gets the RMS Average of an array of numbers.
		/// </summary>
		/// <remarks>
		///     The Root Mean Square (RMS) average of an array of numbers is,
		///     For example, the square root of the mean of the squares.
		/// </remarks>
		/// <param name="adInputData">The array for which to compute a mean.</param>
		/// <returns>The RMS Mean of the specified array</returns>
		public abstract double RMS(double[] adInputData);

		/// <summary>
		///     Converts a percentage to its corresponding sigma.
		/// </summary>
		/// <param name="dPercent">Percent at which sigma is to be extracted.</param>
		/// <param name="adActualData">An array of actual data.</param>
		/// <returns>Z-Score at the specified percentage.</returns>
		/// <remarks>
		///     Requires a predefined Normal table.
		/// </remarks>
		public abstract double PValue(double dPercent, double[] adActualData);

		public abstract double PValue(double dPercent, double dMu, double dSigma);


		/// <summary>
		/// Returns an actual data value at a percentile rank. 0 and 100 give the smallest and
		/// largest value, and an empty array gives 0. Otherwise the rank is percent/100 × (count +
		/// 1), rounded up and capped at the count. With 9 values at 25 percent, 2.5 rounds up to
		/// the third smallest. At 95 percent, 9.5 rounds up to 10 and is capped at 9, the largest.
		/// </summary>
		public double PositionalPValue(double percent, double[] values, bool preOrdered)
		{
			double[] sortedValues;
			double result = 0;
			// Pass preOrdered only for ascending data, because the array is then used as given.
			if (!preOrdered)
				sortedValues = values.OrderBy(x => x).ToArray();
			else
				sortedValues = values;

			if (sortedValues.Count() == 0)
				result = 0;
			else if (percent == 0)
				result = sortedValues.First();
			else if (percent == 100)
				result = sortedValues.Last();
			else
			{
				double positionAtPercent = percent / 100 * (sortedValues.Count() + 1);
				int posAdjusted = Math.Min(sortedValues.Count(), (int)(Math.Ceiling(positionAtPercent)));
				result = sortedValues[posAdjusted - 1];
			}
			return result;
		}
		/// <summary>
		///     Gets the Z-Score at a given percet into a normal array.
		/// </summary>
		/// <param name="dPercent">The percentage for which to derive the value using the Z-Table.</param>
		/// <param name="values">An array of values.  Note, the values will be statistically  analyzed in the function.</param>
		/// <returns>Z-Score corresponding to the supplied percentage.</returns>
		/// <remarks>
		///     Given an array of data, this computes the mean and standard deviation of the data,
		///     and performs a lookup on the pre-calculated standard normal table of what z-score would last that long.
		/// </remarks>
		protected double InternalPValue(double dPercent, double[] values)
		{
			// An empty array returns 0 without consulting the distribution; otherwise the
			// subclass's Mu and Sigma scale the table lookup.
			double dReturn = 0;

			if (values.Count() != 0)
			{
				double dMu = Mu(values);
				double dSigma = Sigma(values);

				dReturn = InternalPValue(dPercent, dMu, dSigma);
			}

			return dReturn;
		}

		/// <summary>
		///     Gets the z-score from a standard normal table
		/// </summary>
		/// <param name="dPercent">Percent to look up</param>
		/// <param name="dMu">Mu parameter of the normal distribution</param>
		/// <param name="dSigma">Sigma parameter of the normal distribution</param>
		/// <returns>z-score at the requested percent</returns>
		/// <remarks>
		///     Standard mean and standard deviation are adjusted to mean and sigma.
		/// </remarks>
		protected static double InternalPValue(double dPercent, double dMu, double dSigma)
		{
			// Inverts the cumulative table by linear interpolation. It finds the adjacent rows
			// whose fractions bracket percent/100, interpolates the z-score between them and
			// returns mu + z × sigma. At 50 percent the bracket starts at fraction 0.5, z is 0 and
			// mu is returned. A fraction below the first row, or at or above the last row, matches
			// no pair, and 0 is returned.
			double dReturn = 0;

			double dFactor = dPercent / 100;

			for (int i = 1; i < StandardNormalValues.Count(); i++)
			{
				StandardNormalValue oThis = StandardNormalValues[i - 1];
				StandardNormalValue oNext = StandardNormalValues[i];

				if (dFactor >= oThis.Fraction && dFactor < oNext.Fraction)
				{
					double y0, y1, x0, x1, x;

					y0 = oThis.ZScore;
					y1 = oNext.ZScore;
					x0 = oThis.Fraction;
					x1 = oNext.Fraction;

					x = dFactor;
					// At 60 percent the rows for z 0.2 and 0.3 bracket 0.6, and z comes out near
					// 0.254.
					double dZscore = y0 + (y1 - y0) * (x - x0) / (x1 - x0);
					dReturn = (dZscore * dSigma) + dMu;
					break;
				}
			}

			return dReturn;
		}

		/// <summary>
		/// Gets the Probability Density Function for a specified z-Score within a given array of input data.
		/// </summary>
		/// <param name="dX">The z-Score for which PDF is computed.</param>
		/// <param name="adInputData">The input data array.</param>
		/// <returns>The PDF value of the specified z-score</returns>
		/// <remarks>
		///     The Probability Density Function is the probability at any given point within the shifted normal distribution.  
		///     For a normal distribution, dX would correspond to the probability function for a normal distribution with 
		///     mean Mu and standard deviation Sigma.
		/// </remarks>
		public abstract double PDF(double dX, double[] adInputData);

		/// <summary>
		/// Gets the Probability Density Function for a specified z-Score within a given array of input data.
		/// </summary>
		/// <param name="dX">The z-Score for which PDF is computed.</param>
		/// <param name="dMu">The parameter describing the position on the X-axis where the mean lies.</param>
		/// <param name="dSigma">The parameter describing the horizontal stretch of the distribution.</param>
		/// <returns>The PDF value of the specified z-score</returns>
		/// <remarks>
		///     The Probability Density Function is the probability at any given point within the shifted normal distribution.  
		///     For a normal distribution, dX would correspond to the probability function for a normal distribution with 
		///     mean Mu and standard deviation Sigma.
		/// </remarks>
		public abstract double PDF(double dX, double dMu, double dSigma);

		protected abstract double GenerateRandomSample(Random oRnd, double dMu, double dSigma);

		/// <summary>
		///     Gets teh the upper and lower limits from a given data sample using the Chauvenet Criterion.
		/// </summary>
		/// <param name="adInputData">the data sample on which the criteria is to be applied..</param>
		/// <param name="dMinLimit">The minimum value determined to be the lower limit per the Chauve</param>
		/// <param name="dMaxLimit">The maximum value determined to be the upper limits per the Chauvenet criteria.</param>
		/// <returns>The sigma value within which all the data exists.</returns>
		public abstract double GetChauvenetLimits(double[] adInputData, out double dMinLimit, out double dMaxLimit);

		/// <summary>
		/// Gets teh the upper and lower limits from a given data sample using the Chauvenet Criterion.
		/// </summary>
		/// <param name="iActualSamples">The number of samples in the array of input data.</param>
		/// <param name="dSigma">The Standard deviation of input data.</param>
		/// <param name="dMu">The Mean of input data.</param>
		/// <param name="dMinLimit">The minimum value determined to be the lower limit per the Chauve</param>
		/// <param name="dMaxLimit">The maximum value determined to be the upper limits per the Chauvenet criteria.</param>
		/// <returns>The sigma value within which all the data exists.</returns>
		public abstract double GetChauvenetLimits(int iActualSamples, double dSigma, double dMu,
			out double dMinLimit, out double dMaxLimit);

		/// <summary>
		/// Clamps the count into the table's 2 to 1000 range and takes the multiplier from the
		/// table or by interpolation. The limits are then set at mean ± multiplier × standard
		/// deviation. With 11 samples, mean 50 and deviation 2, the interpolated multiplier is
		/// 2.00, giving limits 46 and 54. Counts above 1000 reuse the 1000 entry.
		/// </summary>
		protected double InternalGetChauvenetLimits(int iActualSamples, double dStdDev, double dMean,
			out double dMinLimit, out double dMaxLimit)
		{
			// Set the bounds to include 2 to 1000 samples, inclusive.
			if (iActualSamples < 2)
				iActualSamples = 2;
			if (iActualSamples > 1000)
				iActualSamples = 1000;

			double dChavSigma;

			// Get a lookup if we have it.
			if (m_dicChavTable.ContainsKey(iActualSamples))
				dChavSigma = m_dicChavTable[iActualSamples];
			else
			{
				// We don't have a lookup, so we get an interpolated value.
				dChavSigma = this.InterpolatedChauvenetLookup(iActualSamples);
			}

			dMinLimit = dMean - (dChavSigma * dStdDev);
			dMaxLimit = dMean + (dChavSigma * dStdDev);

			return dChavSigma;

		}

		/// <summary>
		/// Interpolates linearly between the nearest keys below and above the count. It scans keys
		/// in enumeration order: the last key smaller than the count is the low end, and the first
		/// key not smaller is the high end. The keys must therefore be ascending, and the count
		/// must lie above the smallest key. For 45 the neighbours are 40 (2.49) and 50 (2.57), and
		/// 0.008 per sample × 5 gives 2.53.
		/// </summary>
		protected double InterpolatedChauvenetLookup(int iActualSamples)
		{
			double dChavSigma;
			int iLowNo = -1;
			int iHighNo = -1;

			double dLowSigma, dHighSigma, dNoBounds, dChangePerUnit, dBumpThisTime;

			foreach (int i in m_dicChavTable.Keys)
			{
				if (i < iActualSamples)
					iLowNo = i;
				else
				{
					iHighNo = i;
					break;
				}
			}

			dLowSigma = m_dicChavTable[iLowNo];
			dHighSigma = m_dicChavTable[iHighNo];

			dNoBounds = iHighNo - iLowNo;
			dChangePerUnit = (dHighSigma - dLowSigma) / dNoBounds;

			dBumpThisTime = iActualSamples - iLowNo;
			dChavSigma = dLowSigma + (dChangePerUnit * dBumpThisTime);

			return dChavSigma;
		}

		/// <summary>
		/// Tests one value against the limits from the subclass's overload; values exactly on a
		/// limit are not outliers. Its signature matches IsOutlier, so it can serve as
		/// RandomArray's rejection test.
		/// </summary>
		public bool IsChauvenetOutlier(int iSamples, double dMean, double dStdDev, double dCurrentValue)
		{
			bool bReturn;
			double dMin, dMax;
			GetChauvenetLimits(iSamples, dStdDev, dMean, out dMin, out dMax);
			bReturn = (dCurrentValue > dMax | dCurrentValue < dMin);
			return bReturn;
		}

		public abstract double zScore(double sampleValue, double dMu, double dSigma);

		public abstract double[] zScores(double[] values);

		public abstract double[] zScores(double[] values, double dMu, double dSigma);

		/// <summary>
		/// Distance from mu in units of sigma: 13 with mu 10 and sigma 2 gives 1.5. A zero sigma
		/// yields infinity or NaN rather than an exception.
		/// </summary>
		protected double InternalzScore(double sampleValue, double dMu, double dSigma)
		{
			return (sampleValue - dMu) / dSigma;
		}

		public abstract StatisticalArray RandomStatisticalArray(int iSamples, double dMu, double dSigma);

		public abstract StatisticalArray RandomStatisticalArray(int iSamples, double dMu, double dSigma, IsOutlier oIsOutlier, ref int iLimitsHits);

		#endregion

		#region Chuavenet Limits
		/// <summary>
		/// Discards the limits, for callers that need only the filtered data.
		/// </summary>
		public double[] GetChauvenetLimitedArray(double[] adInputData)
		{
			double dMin, dMax;

			return GetChauvenetLimitedArray(adInputData, out dMin, out dMax);
		}

		/// <summary>
		/// Keeps the values within the inclusive limits computed from the whole input, in their
		/// original order. Only one pass is made, so the limits are not recomputed after values are
		/// dropped.
		/// </summary>
		public double[] GetChauvenetLimitedArray(double[] adInputData, out double dMinLimit, out double dMaxLimit)
		{
			List<double> oNewData = new List<double>();

			GetChauvenetLimits(adInputData, out dMinLimit, out dMaxLimit);
			foreach (double thisdata in adInputData)
			{
				if (thisdata >= dMinLimit & thisdata <= dMaxLimit)
					oNewData.Add(thisdata);
			}

			return oNewData.ToArray();
		}

		#endregion

		#region Arithmetic functions

		/// <summary>
		/// Returns 0 for an empty array, since Average throws on an empty sequence.
		/// </summary>
		public static double ArithmeticMean(double[] values)
		{
			double dReturn = 0;

			if (values.Count() > 0)
				dReturn = values.Average();

			return dReturn;
		}

		/// <summary>
		/// Square root of the sample variance. NaN fails the non-negative test, so a one-element
		/// array, whose variance is 0/0, gets a deviation of 0.
		/// </summary>
		public static double ArithmeticStdDev(double[] values)
		{
			double dReturn = 0;
			double dVariance = ArithmeticVariance(values);

			if (dVariance >= 0)
				dReturn = Math.Sqrt(dVariance);

			return dReturn;
		}

		/// <summary>
		/// Sample variance with an n − 1 divisor. For 2, 4 and 6 the mean is 4, the squared
		/// deviations sum to 8, and 8 / 2 gives 4. An empty array returns 0.
		/// </summary>
		public static double ArithmeticVariance(double[] values)
		{
			double dReturn = 0;
			long lCount = values.Count();

			if (lCount != 0)
			{
				double dMean = ArithmeticMean(values);
				double dSumOfSquares = values.Sum(x => Math.Pow(x - dMean, 2));
				dReturn = dSumOfSquares / (values.Count() - 1);
			}

			return dReturn;
		}

		/// <summary>
		/// Sorts a copy, then takes the middle value for an odd count or the mean of the two middle
		/// values for an even count: 3, 1, 2 gives 2, and 4, 1, 3, 2 gives 2.5. Empty input gives
		/// 0.
		/// </summary>
		public static double ArithmeticMedian(double[] values)
		{
			int count = values.Count();
			double result = 0;
			double[] sortedValues = values.OrderBy(x => x).ToArray();

			if (values.Count() != 0)
			{
				if (count % 2 == 0)
				{
					double lowerMiddle = sortedValues[count / 2 - 1];
					double upperMiddle = sortedValues[count / 2];
					result = (lowerMiddle + upperMiddle) / 2;
				}
				else
				{
					result = sortedValues[count / 2];
				}
			}

			return result;
		}

		/// <summary>
		/// A value becomes the mode only when a repeat pushes its count above the best so far, so
		/// among ties the value reaching that count first wins: 1, 2, 2, 3, 3 gives 2. When nothing
		/// repeats, the median is returned instead.
		/// </summary>
		public static double ArithmeticMode(double[] values)
		{
			Dictionary<double, int> dicCounts = new Dictionary<double, int>();
			int iCount = 0;
			int iMaxCount = 0;
			double? dMode = null;

			foreach (double dValue in values)
			{
				if (dicCounts.TryGetValue(dValue, out iCount))
				{
					iCount++;
					dicCounts[dValue] = iCount;
					if (iCount > iMaxCount)
					{
						dMode = dValue;
						iMaxCount = iCount;
					}
				}
				else
					dicCounts.Add(dValue, 1);
			}

			if (!dMode.HasValue)
				dMode = ArithmeticMedian(values);

			return dMode.Value;
		}

		#endregion

		#region Average calculation functions
		/// <summary>
		///     Adjusts a normal mean to a Log Normal Mean.
		/// </summary>
		/// <param name="dNormalMean">The Normal Mean to adjust</param>
		/// <param name="dNormalStdDev">The standard deviation of the normal data</param>
		/// <returns>The log normal mean.</returns>
		public static double LogMeanFromNormal(double dNormalMean, double dNormalStdDev)
		{
			// Log-normal mu from the data mean m and deviation s, computed as ln(m) − ½ ln(1 +
			// s²/m²). With m = e and s = 0 the result is 1. Together with LogStdDevFromNormal it
			// inverts NormalMeanFromLog.
			double result, val3, val1, val2;

			val1 = Math.Pow(dNormalStdDev, 2);
			val3 = 1 + ((val1) / (Math.Pow(dNormalMean, 2)));
			val2 = 0.5 * Math.Log(val3);
			val3 = Math.Log(dNormalMean);

			result = val3 - val2;

			return result;
		}

		/// <summary>
		///     Gets the Normal Mean from a Log Normal Mean.
		/// </summary>
		/// <param name="dMu">The Mu provided by the Log Normal Distribution</param>
		/// <param name="dSigma">The Sigma provided by the Log Normal Distribution</param>
		/// <returns>The Normal Mean</returns>
		public static double NormalMeanFromLog(double dMu, double dSigma)
		{
			// Data mean from the log-normal parameters, exp(mu + sigma²/2); mu 0 and sigma 0 give
			// 1.
			return Math.Exp(dMu + (Math.Pow(dSigma, 2)) / 2);
		}

		/// <summary>
		/// Gets the Log stddev from normal
		/// </summary>
		/// <param name="dNormalMean">The normal mean.</param>
		/// <param name="dNormalStdDev">The normal STD dev.</param>
		/// <returns></returns>
		public static double LogStdDevFromNormal(double dNormalMean, double dNormalStdDev)
		{

			// Log-normal sigma as √ln(1 + s²/m²); s = 0 gives 0, and sigma grows with the
			// deviation relative to the mean.
			double result, value;
			double dVal1 = Math.Pow(dNormalStdDev, 2);
			value = (1 + ((dVal1) / (Math.Pow(dNormalMean, 2))));
			result = Math.Sqrt(Math.Log(value));

			return result;
		}

		/// <summary>
		/// Normals the STD dev from log.
		/// </summary>
		/// <param name="dMu">The D mu.</param>
		/// <param name="dSigma">The D sigma.</param>
		/// <returns></returns>
		public static double NormalStdDevFromLog(double dMu, double dSigma)
		{
			// Data deviation from the log-normal parameters, √((e^(σ²) − 1) · e^(2μ + σ²)); it is
			// zero whenever sigma is zero.
			double result = Math.Sqrt((Math.Exp(Math.Pow(dSigma, 2)) - 1)
					* (Math.Pow(Math.E, 2 * dMu + (Math.Pow(dSigma, 2)))));

			return result;
		}

		#endregion

		#region Normal Distribution Curve Data
		/// <summary>
		/// Array class holding Histogram Data
		/// </summary>
		public class HistogramData
		{
			/// <summary>
			/// Holds one item per bin plus a closing open-ended item, hence the capacity of Bins +
			/// 1.
			/// </summary>
			private List<HistorgramItem> _data;

			public HistogramData(int dataCount, int iBins)
			{
				// Count of input values, not of bins.
				DataCount = dataCount;
				_data = new List<HistorgramItem>(iBins + 1);
			}

			public List<HistorgramItem> Items { get => _data; }

			public int DataCount { get; }

			public int MaxFrequency()
			{
				if (_data.Count != 0)
					return _data.Max(x => x.Frequency);
				else
					return 0;
			}
		}

		/// <summary>
		///     Array Class for storing PDF data
		/// </summary>
		public class DFCurveData
		{
			/// <summary>
			/// Parallel arrays indexed by point number: X holds the evaluation points, Y the
			/// density there, and YCumulative the running sum of Y.
			/// </summary>
			double[] m_adYc;
			double[] m_adY;
			double[] m_adX;

			public DFCurveData(int iDFPoints)
			{
				// One element more than the point count, because the curve includes both ends of
				// the range.
				m_adY = new double[iDFPoints + 1];
				m_adYc = new double[iDFPoints + 1];
				m_adX = new double[iDFPoints + 1];
			}

			public double[] Y
			{
				get { return m_adY; }
			}

			public double[] YCumulative
			{
				get { return m_adYc; }
			}

			public double[] X
			{
				get { return m_adX; }
			}
		}


		/// <summary>
		///     Generates the Data that will be required to
		///     Draw a curve for the Normal Distribution Function.
		/// </summary>
		/// <param name="adInputData">The input data.</param>
		/// <param name="dFrom">From Value along the X-Axis.</param>
		/// <param name="dTo">To Value along the X-Axis</param>
		/// <param name="iNumPoints">Number of Points to Evaluate along the curve.</param>

		public DFCurveData GenerateDFCurve(double[] adInputData, double dFrom, double dTo, int iNumPoints)
		{
			// Fits the parameters from the data through the subclass's Mu and Sigma before
			// sampling the curve.
			double dMu, dSigma;

			dMu = this.Mu(adInputData);
			dSigma = this.Sigma(adInputData);
			return GenerateDFCurve(dMu, dSigma, dFrom, dTo, iNumPoints);
		}

		/// <summary>
		/// Generates the Data required to draw a curve
		///   For the Normal Distribution Function.
		/// </summary>
		/// <param name="dMu">The D mu.</param>
		/// <param name="dSigma">The D sigma.</param>
		/// <param name="dFrom">From.</param>
		/// <param name="dTo">To.</param>
		/// <param name="iNumPoints">The number of points.</param>
		/// <returns></returns>
		private DFCurveData GenerateDFCurve(double dMu, double dSigma, double dFrom, double dTo, int iNumPoints)
		{
			// Steps from dFrom to dTo in iNumPoints equal intervals, iNumPoints + 1 points in all;
			// 0 to 10 with 5 points gives X values 0, 2, 4, 6, 8, 10.
			DFCurveData oDfData = new DFCurveData(iNumPoints);

			double i;
			double bump = (dTo - dFrom) / iNumPoints;
			i = dFrom;

			for (int pntIdx = 0; pntIdx <= iNumPoints; pntIdx++)
			{
				oDfData.X[pntIdx] = i;

				// A point exactly at zero gets density 0, so PDF is never called there.
				if (i == 0)
				{
					oDfData.Y[pntIdx] = 0;
					oDfData.YCumulative[pntIdx] = oDfData.Y[pntIdx];
				}
				else
				{
					oDfData.Y[pntIdx] = this.PDF(i, dMu, dSigma);
					oDfData.YCumulative[pntIdx] = oDfData.Y[pntIdx];
				}

				// The running sum adds densities without multiplying by the step, so it
				// approximates cumulative probability only after scaling by the step width.
				if (pntIdx > 0)
					oDfData.YCumulative[pntIdx] += oDfData.YCumulative[pntIdx - 1];
				i += bump;
			}

			return oDfData;
		}

		/// <summary>
		///     Generates the histogram.
		/// </summary>
		/// <param name="adInputData">The input data.</param>
		/// <param name="histParams">The bins.</param>
		/// <returns></returns>
		public HistogramData GenerateHistogram(double[] adInputData, HistorgramParams histParams)
		{
			// Each bin is half-open, [lower, upper), and is counted with a fresh pass over all the
			// input.
			double dBinLower = 0;
			double dBinUpper = 0;
			HistogramData dicHistogramData = new HistogramData(adInputData.Length, histParams.Bins);
			// With Min 0, Max 10 and BinSize 2, Bins is 6, covering 0 up to 12, so a value equal
			// to Max is still counted.
			for (int i = 0; i <= histParams.Bins - 1; i++)
			{
				dBinLower = histParams.Min + (i * histParams.BinSize);
				dBinUpper = dBinLower + histParams.BinSize;
				int frequency = adInputData.Where(dVal => dVal >= dBinLower && dVal < dBinUpper).Count();

				// In cumulative mode each frequency adds the previous bin's already-cumulative
				// count, so the last bin holds every value counted.
				if (histParams.Cumulative && i > 0)
					frequency += dicHistogramData.Items[i - 1].Frequency;

				dicHistogramData.Items.Add(new HistorgramItem(dicHistogramData.Items.Count + 1, dBinLower, dBinUpper, frequency));
			}
			// The closing item starts at the last upper bound, has no end and has a frequency of
			// 0. Values below Min, or at or above that bound, fall in no bin.
			dicHistogramData.Items.Add(new HistorgramItem(dicHistogramData.Items.Count + 1, dBinUpper, null, 0));
			return dicHistogramData;
		}


		public class HistorgramParams
		{
			public double Min { get; set; }

			public double Max { get; set; }

			/// <summary>
			/// Rounded-up range over bin size, plus one: 0 to 10 in steps of 3 gives 4 + 1 = 5. A
			/// bin size of 0 gives 1.
			/// </summary>
			public int Bins { get => Convert.ToInt32((this.BinSize == 0) ? 0 : Math.Ceiling(Math.Abs(this.Max - this.Min) / this.BinSize)) + 1; }

			public double BinSize { get; set; } = 1;

			public bool Cumulative { get; set; } = false;
		}


		#endregion

		#region RandomSamples

		/// <summary>
		/// Endless lazy sequence of samples from the subclass's generator. The private Random is
		/// seeded only when enumeration starts, and callers must bound the sequence, for example
		/// with Take.
		/// </summary>
		public IEnumerable<double> RandomGenerator(double dMu, double dSigma)
		{
			Random oRnd = new Random(m_oRandSeed.Next());
            while (true)
            {
                yield return GenerateRandomSample(oRnd, dMu, dSigma); // use of yield, creates an enumerable thing!
            }
		}

		/// <summary>
		/// Fills iSamples values, redrawing any value the predicate flags until it passes. Every
		/// redraw is counted in iLimitsHits, which is reset to 0 first. The predicate receives
		/// iSamples, dMu and dSigma as its count, mean and deviation, and a null predicate keeps
		/// every draw.
		/// </summary>
		public double[] RandomArray(IsOutlier oIsOutlier, int iSamples, double dMu, double dSigma, ref int iLimitsHits)
		{
			double[] dArray = new double[iSamples - 1 + 1];
            Random oRnd = new Random(m_oRandSeed.Next());
			iLimitsHits = 0;
			for (int sampleNo = 0; sampleNo <= (iSamples - 1); sampleNo++)
			{
				double v = GenerateRandomSample(oRnd, dMu, dSigma);

				if (oIsOutlier != null)
				{
					while (oIsOutlier(iSamples, dMu, dSigma, v))
					{
						iLimitsHits += 1;
						v = GenerateRandomSample(oRnd, dMu, dSigma);
					}
				}
				dArray[sampleNo] = v;
			}
			return dArray;
		}

		/// <summary>
		/// Signature shared by IsNegativeOrZeroOutlier, IsNegativeOutlier and IsChauvenetOutlier;
		/// it returns true for a value to reject.
		/// </summary>
		public delegate bool IsOutlier(int iSamples, double dMean, double dStdDev, double dCurrentValue);

		#endregion
	}
}
