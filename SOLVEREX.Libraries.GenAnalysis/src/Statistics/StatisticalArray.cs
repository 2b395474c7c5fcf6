/*
 * Wraps a set of sample values together with a statistics model, which is normal or log-normal as
 * chosen at construction. The constructor may first strip Chauvenet outliers, then eagerly
 * computes count, sum, extremes, mean, deviation, variance and z-scores. Median, mode, moments,
 * entropy, RMS, IQR and the Chauvenet limits are computed on first read and cached in nullable
 * fields. These caches stay valid because the sample array is never changed after construction. A
 * sorted copy is built on demand for positional percentiles. GetBasicStatistics and ToString read
 * all of these into a formatted text summary.
 */
using SOLVEREX.Libraries.GenAnalysis.Statistics;
using System;
using System.Collections.Generic;
using System.Linq;

namespace SOLVEREX.Libraries.GenAnalysis.Statistics
{
	public class StatisticalArray : IDisposable
	{
		/// <summary>
		/// Set only in the constructor: either the outlier-filtered array or a fresh copy of the
		/// caller's data. All cached values depend on it staying unchanged.
		/// </summary>
		private double[] _samples;
		private double[] _sortedSamples;
		private StatisticalBase m_oStatistics;

		private bool m_bRemoveOutlyers;

		// Computers
		private int m_iCount;
		private double m_dMin, m_dMax, m_dMean, m_dMu, m_dStdDev, m_dSigma, m_dVariance, m_dSum;
		private double m_dArithMean, m_dArithStdDev, m_dArithVariance;
		private double[] m_lstZScores;
		/// <summary>
		/// A null value means not yet computed; each property fills its field on first access.
		/// </summary>
		private double? m_dMedian = null, m_dArithMedian = null, m_dMode = null, m_dArithMode = null;
		private double? m_dSecondMoment = null, m_dSkewness = null, m_dKurtosis = null, m_dEntropy = null, m_dRMS = null, m_dIQR = null;
		private double? m_dLowerLimit = null, m_dUpperLimit = null;

		#region CTOR
		public StatisticalArray(double[] adData)
			: this(adData, false, false)
		{
		}

		public StatisticalArray(double[] adData, bool bRemoveOutlyers, bool bUseLogNormal)
		{
			if (bUseLogNormal)
				m_oStatistics = new LogNormal();
			else
				m_oStatistics = new Normal();

			m_bRemoveOutlyers = bRemoveOutlyers;
			if (m_bRemoveOutlyers)
			{
				// With outlier removal, every later figure, including Count, describes the
				// filtered set and not the input.
				_samples = m_oStatistics.GetChauvenetLimitedArray(adData);
			}
			else _samples = adData.ToArray();

			m_iCount = _samples.Count();
			m_dSum = _samples.Sum();

			m_dMin = StatisticalBase.Min(_samples);
			m_dMax = StatisticalBase.Max(_samples);
			m_dMu = m_oStatistics.Mu(_samples);
			m_dSigma = m_oStatistics.Sigma(_samples);

			m_dArithMean = StatisticalBase.ArithmeticMean(_samples);
			m_dArithStdDev = StatisticalBase.ArithmeticStdDev(_samples);
			m_dArithVariance = StatisticalBase.ArithmeticVariance(_samples);
			m_dMean = m_oStatistics.Mean(_samples);
			m_dStdDev = m_oStatistics.StdDev(_samples);
			m_dVariance = m_oStatistics.Variance(_samples);
			m_lstZScores = m_oStatistics.zScores(_samples);
		}
		#endregion

		public double[] SampleData
		{
			get
			{
				// Returns the internal array itself, so writing to it would make the cached
				// statistics inconsistent.
				return _samples;
			}
		}

		protected StatisticalBase Statistics
		{
			get
			{
				return m_oStatistics;
			}
			set
			{
				// Replacing the model does not recompute anything already cached, so those values
				// still reflect the previous model.
				m_oStatistics = value;
			}
		}

		public string DistributionName
		{
			get
			{
				// Reports the model's name with type checks; any other StatisticalBase subclass
				// yields "N/A".
				if (m_oStatistics is Normal)
					return "Normal";
				else if (m_oStatistics is LogNormal)
					return "Log Normal";
				else
					return "N/A";
			}
		}

		public double LowerLimit
		{
			get
			{
				// The lower and upper limits come from one call, so the first read of either
				// property fills both fields. UpperLimit tests m_dLowerLimit for the same reason.
				if (!m_dLowerLimit.HasValue)
				{
					double dLowerLimit, dUpperLimit;
					m_oStatistics.GetChauvenetLimits(_samples, out dLowerLimit, out dUpperLimit);

					m_dLowerLimit = dLowerLimit;
					m_dUpperLimit = dUpperLimit;
				}

				return m_dLowerLimit.Value;
			}
		}

		public double UpperLimit
		{
			get
			{
				if (!m_dLowerLimit.HasValue)
				{
					double dLowerLimit, dUpperLimit;
					m_oStatistics.GetChauvenetLimits(_samples, out dLowerLimit, out dUpperLimit);

					m_dLowerLimit = dLowerLimit;
					m_dUpperLimit = dUpperLimit;
				}

				return m_dUpperLimit.Value;
			}
		}

		#region Properties
		public int Count => m_iCount;
		public double Max => m_dMax;
		public double Min => m_dMin;
		public double Range => Math.Abs(m_dMax - m_dMin);

		public double Mean => m_dMean;
		public double Mu => m_dMu;
		public double ArithmeticMean => m_dArithMean;

		public double StdDev => m_dStdDev;
		public double Sigma => m_dSigma;
		public double ArithmeticStdDev => m_dArithStdDev;

		public double Variance => m_dVariance;
		public double ArithmeticVariance => m_dArithVariance;

		public double Kurtosis
		{
			get
			{
				if (!m_dKurtosis.HasValue)
					m_dKurtosis = this.m_oStatistics.Kurtosis(this._samples);

				return m_dKurtosis.Value;
			}
		}

		public double Entropy
		{
			get
			{
				if (!m_dEntropy.HasValue)
					m_dEntropy = this.m_oStatistics.Entropy(this._samples);

				return m_dEntropy.Value;
			}
		}

		public double ArithmeticMedian
		{
			get
			{
				if (!m_dArithMedian.HasValue)
					m_dArithMedian = StatisticalBase.ArithmeticMedian(_samples);

				return m_dArithMedian.Value;
			}
		}

		public double Median
		{
			get
			{
				if (!m_dMedian.HasValue)
					m_dMedian = this.m_oStatistics.Median(_samples);

				return m_dMedian.Value;
			}
		}

		public double ArithmeticMode
		{
			get
			{
				if (!m_dArithMode.HasValue)
					m_dArithMode = StatisticalBase.ArithmeticMode(_samples);

				return m_dArithMode.Value;
			}
		}

		public double Mode
		{
			get
			{
				if (!m_dMode.HasValue)
					m_dMode = this.m_oStatistics.Mode(_samples);

				return m_dMode.Value;
			}
		}

		public double SecondMoment
		{
			get
			{
				if (!m_dSecondMoment.HasValue)
					m_dSecondMoment = this.Statistics.NthMoment(_samples, 2);

				return m_dSecondMoment.Value;
			}
		}

		public double Skewness
		{
			get
			{
				if (!m_dSkewness.HasValue)
					m_dSkewness = this.Statistics.Skewness(_samples);

				return m_dSkewness.Value;
			}
		}
		
		public double RMS
		{
			get
			{
				if (!m_dRMS.HasValue)
					m_dRMS = this.Statistics.RMS(_samples);

				return m_dRMS.Value;
			}
		}
		public double IQR
		{
			get
			{
				if (!m_dIQR.HasValue)
					m_dIQR = this.Statistics.IQR(_samples);

				return m_dIQR.Value;
			}
		}

		/// <summary>
		/// Sorts a copy once on first use; _samples itself keeps its original order.
		/// </summary>
		void AssertSortedData()
		{
			if (_sortedSamples == null)
				this._sortedSamples = _samples.OrderBy(x => x).ToArray();
		}

		#region zScores
		public double[] ZScores()
		{
			// Returns the cached array itself rather than a copy.
			return m_lstZScores;
		}
		#endregion

		public double PositionalPValue(double dPercent)
		{
			AssertSortedData();
			// The positional variant reads from the sorted copy, which is why AssertSortedData
			// must run first.
			return m_oStatistics.PositionalPValue(dPercent, _sortedSamples, true);
		}

		public double PValue(double dPercent)
		{
			return m_oStatistics.PValue(dPercent, _samples);
		}

		/// <summary>
		/// Returns the P Value for the given statistical distribution.
		/// </summary>
		public double PValue(double dPercent, bool bPositional)
		{
			if (bPositional)
				return PositionalPValue(dPercent);
			else
				return PValue(dPercent);
		}

		/// <summary>
		/// Scans the 101 whole percents from 0 to 100 and returns the percent, not the value, whose
		/// computed value lies closest to the mean. The strict &lt; keeps the lowest percent when
		/// two are equally close.
		/// </summary>
		public int PValueClosestToMean(bool bPositional)
		{
			double dValue = this.m_dMean;
			double dCurrent = Double.MaxValue;
			int iResult = 0;

			for (int idx = 0; idx <= 100; idx++)
			{
				double dCalculated;
				if (bPositional)
					dCalculated = this.PositionalPValue(idx);
				else
					dCalculated = this.PValue(idx);

				var dDiff = Math.Abs(dCalculated - dValue);
				if (dDiff < dCurrent)
				{
					dCurrent = dDiff;
					iResult = idx;
				}
			}

			return iResult;
		}
		#endregion

		public double PDF(double dX)
		{
			return this.m_oStatistics.PDF(dX, _samples);
		}

		public StatisticalBase.DFCurveData GenerateDFCurve(double dFrom, double dTo, int iNumPoints)
		{
			return this.m_oStatistics.GenerateDFCurve(this._samples, dFrom, dTo, iNumPoints);
		}

		public double GetChauvenetLimits(out double dMinLimit, out double dMaxLimit)
		{
			return this.m_oStatistics.GetChauvenetLimits(this._samples, out dMinLimit, out dMaxLimit);
		}

		public StatisticalBase.HistorgramParams GetHistogramParams(double? minimum, double? maximum, double? binSize, int? bins, int decimalPlaces = 0)
		{
			var result = new StatisticalBase.HistorgramParams();

			double localMin = this.Min;
			double localMax = this.Max;

			// A given bin count takes precedence over binSize. For example, a range of 0 to 10
			// with 4 bins gives 2.5 before rounding up to decimalPlaces.
			if (bins.HasValue)
			{
				//use the number of bins to determine the bin size
				var binSizeCalc = (localMax - localMin) / bins.Value;
				result.BinSize = binSizeCalc.Ceiling(decimalPlaces);
			}
			else
			{
				if (!binSize.HasValue)
				{
					//sturgess
					var sturgessBins = Math.Log(this.Count, 2) + 1;
					var sturgessBinSize = (localMax - localMin) / sturgessBins;
					result.BinSize = sturgessBinSize.Ceiling(decimalPlaces);
				}
				else
				{
					result.BinSize = binSize.Value;
				}
			}

			// Without given bounds, the axis runs from the model's 0.01 % to its 99.99 % value.
			// GetValueOrDefault's argument is evaluated first, so both percentiles are computed
			// even when minimum and maximum are supplied.
			result.Min = minimum.GetValueOrDefault(this.PValue(.01).CleverFloor());
			result.Max = maximum.GetValueOrDefault(this.PValue(99.99).CleverCeiling());

			return result;
		}

		public StatisticalBase.HistogramData GenerateHistogram(StatisticalBase.HistorgramParams histParams)
		{
			return this.m_oStatistics.GenerateHistogram(this._samples, histParams);
		}

		/// <summary>
		/// Reading each property here triggers and caches every lazily computed statistic. Verbose
		/// mode adds model and positional percentiles plus the Chauvenet limits.
		/// </summary>
		public List<string> GetBasicStatistics(bool bVerbose = false)
		{
			List<string> results = new List<string>();

			results.Add(Formatting.ObjectProperty(0, "Samples", _samples.Count().ToString()));
			results.Add(Formatting.ObjectProperty(0, "μ (mu)", Mu));
			results.Add(Formatting.ObjectProperty(0, "σ (sigma)", Sigma));

			results.Add(Formatting.ObjectProperty(0, "Max", Max));
			results.Add(Formatting.ObjectProperty(0, "Min", Min));
			results.Add(Formatting.ObjectProperty(0, "Range", Math.Abs(Max - Min)));
			results.Add(Formatting.ObjectProperty(0, "Mean", Mean));
			results.Add(Formatting.ObjectProperty(0, "Median", Median));
			results.Add(Formatting.ObjectProperty(0, "Mode", Mode));

			results.Add(Formatting.ObjectProperty(0, "SecondMoment", this.SecondMoment));
			results.Add(Formatting.ObjectProperty(0, "Variance", this.Variance));
			results.Add(Formatting.ObjectProperty(0, "Std Dev", StdDev));

			results.Add(Formatting.ObjectProperty(0, "Skewness", Skewness));
			results.Add(Formatting.ObjectProperty(0, "Kurtosis", Kurtosis));
			results.Add(Formatting.ObjectProperty(0, "Entropy", Entropy));

			results.Add(Formatting.ObjectProperty(0, "RMS", this.RMS));
			results.Add(Formatting.ObjectProperty(0, "IQR", this.IQR));

			if (bVerbose)
			{
				results.Add(Formatting.ObjectProperty(0, "P 5%", Formatting.FormatData(this.PValue(5d))));
				results.Add(Formatting.ObjectProperty(0, "PP 5%", Formatting.FormatData(this.PositionalPValue(5d))));
				results.Add(Formatting.ObjectProperty(0, "P 25% (Q1)", Formatting.FormatData(this.PValue(25d))));
				results.Add(Formatting.ObjectProperty(0, "PP 25% (Q1)", Formatting.FormatData(this.PositionalPValue(25d))));
				results.Add(Formatting.ObjectProperty(0, "P 50% (Median)", Formatting.FormatData(this.PValue(50d))));
				results.Add(Formatting.ObjectProperty(0, "PP 50% (Median)", Formatting.FormatData(this.PositionalPValue(50d))));
				results.Add(Formatting.ObjectProperty(0, "P 75% (Q3)", Formatting.FormatData(this.PValue(75d))));
				results.Add(Formatting.ObjectProperty(0, "PP 75% (Q3)", Formatting.FormatData(this.PositionalPValue(75d))));
				results.Add(Formatting.ObjectProperty(0, "P 95% (Q3)", Formatting.FormatData(this.PValue(95d))));
				results.Add(Formatting.ObjectProperty(0, "PP 95% (Q3)", Formatting.FormatData(this.PositionalPValue(95d))));


				results.Add(Formatting.ObjectProperty(0, "Lower Chauv. ", Formatting.FormatData(LowerLimit)));
				results.Add(Formatting.ObjectProperty(0, "Upper Chauv.", Formatting.FormatData(UpperLimit)));
			}

			// The final NewLine entry leaves a blank line after the summary.
			results.Add(Environment.NewLine);

			return results;
		}

		public override string ToString()
		{
			return string.Join(Environment.NewLine, this.GetBasicStatistics(true).ToArray());
		}

		#region IDisposable Support
		private bool disposedValue = false;

		/// <summary>
		/// The class holds no resources to release; disposing only sets the flag.
		/// </summary>
		protected virtual void Dispose(bool disposing)
		{
			if (!disposedValue)
			{
				if (disposing)
				{
				}

				disposedValue = true;
			}
		}

		public void Dispose()
		{
			Dispose(true);
		}
		#endregion
	}
}
