/*
 * Fits a least-squares straight line y = m·x + b and returns the slope and intercept through ref
 * parameters. The one-array overload uses 1, 2, 3… as x, and GenerateLinearRegressionLine also
 * returns the fitted y for each x.
 */
namespace SOLVEREX.Libraries.GenAnalysis.Statistics
{
	using System;
	using System.Collections.Generic;

	/// <summary>
	///     Describes General Statistical Concepts
	/// </summary>
	public abstract class General
	{
		#region Linear Regression

		public static double[] GenerateLinearRegressionLine(double[] adXValues, double[] adYValues, ref double m, ref double b)
		{
			List<double> olist = new List<double>();

			General.LinearRegression(adXValues, adYValues, ref m, ref b);

			foreach (double x in adXValues)
				olist.Add((m * x) + b);

			return olist.ToArray();

		}

		public static void LinearRegression(double[] adYValues, ref double m, ref double b)
		{
			double[] adxValues = new double[adYValues.Length];

			for (int i = 0; i < adxValues.Length; i++)
			{
				adxValues[i] = i + 1;
			}
			LinearRegression(adxValues, adYValues, ref m, ref b);
		}

		public static void LinearRegression(double[] adXValues, double[] adYValues, ref double m, ref double b)
		{
			int iNumPoints = adXValues.Length;
			if (iNumPoints != adYValues.Length)
			{
				throw new ApplicationException("Array sizes do not match");
			}

			double sumX, sumY, sumSqrX, sumXY;
			sumX = sumY = sumSqrX = sumXY = 0;

			for (int i = 0; i <= (iNumPoints - 1); i++)
			{
				sumX += adXValues[i];
				sumY += adYValues[i];
				sumSqrX += adXValues[i] * adXValues[i];
				sumXY += adXValues[i] * adYValues[i];
			}

			// For x = 1, 2, 3 and y = 2, 4, 6, m = (3·28 − 6·12)/(3·14 − 36) = 2 and b = 0.
			// Identical x values make the denominator zero.
			m = ((iNumPoints * sumXY) - (sumX * sumY)) / ((iNumPoints * sumSqrX) - sumX * sumX);
			b = (sumY - (m * sumX)) / iNumPoints;
		}

		#endregion
	}
}
