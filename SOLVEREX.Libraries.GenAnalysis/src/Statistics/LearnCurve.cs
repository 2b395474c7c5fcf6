/*
 * Fits and projects learning curves of the form t = C + P·e^(−r·n), where n is the zero-based
 * position in the series, C the capability limit, P the learning potential and r the learning
 * rate. The public entry point picks one of two fitting algorithms to find C, P and r.
 * GenerateLearnCurve with explicit values then evaluates the curve over the input and any
 * prediction points and scores it against the input. Both fitting paths decline series with fewer
 * than three non-zero values, and the static helpers share error sums through ref parameters.
 */
using System;
using System.Linq;

namespace SOLVEREX.Libraries.GenAnalysis.Statistics
{
    public abstract class LearnCurve
    {
		/// <summary>
		/// Carries the three fitted parameters from a fitting routine to the curve generator.
		/// </summary>
		private class CValuesResult
		{
			public double CapabilityLimit { get; set; }
			public double LearningPotential { get; set; }
			public double LearningRate { get; set; }
		}

		public class LearnCurveResult
        {
			public double[] Y { get; set; }

			public double FitQuality { get; set; }
			public double CapabilityLimit { get; set; }
			public double LearningPotential { get; set; }
			public double LearningRate { get; set; }

			public string CurveEquation
            {
				get
                {
					// A negative rate is printed in parentheses inside the exponent, so r = -0.5
					// reads "EXP(-(-0.50) * n)".
					string sSign = 0.0 <= this.LearningRate ? "{2:0.00}" : "({2:0.00})";
					return string.Format("t = {0:0.00} + ({1:0.00} * EXP(-" + sSign + " * n))", this.CapabilityLimit, this.LearningPotential, this.LearningRate);
                }
            }
        }

		protected LearnCurve()
		{
		}

		/// <summary>
		/// Y has one point per input plus one per prediction, starting at n = 0. For example, 5
		/// inputs and 3 predictions give Y[0..7], the last three lying past the data. Fit quality
		/// is scored against the input points only.
		/// </summary>
		public static LearnCurveResult GenerateLearnCurve( double[] yInput, int iPredictionPoints, double dCapabilityLimit, double dLearningPotential, double dLearningRate )
        {
			LearnCurveResult oResult = new LearnCurveResult();
			oResult.CapabilityLimit = dCapabilityLimit;
			oResult.LearningPotential = dLearningPotential;
			oResult.LearningRate = dLearningRate;

			int iInputCount = yInput.Length;
			int iXMax = iInputCount + iPredictionPoints;

			oResult.Y = new double[iXMax - 1 + 1];
			for (int x = 0; x <= iXMax - 1; x++)
			{
				oResult.Y[x] = dCapabilityLimit + dLearningPotential * Math.Exp((-dLearningRate * x));
			}

			double dErrorSum = 0;
			// Only the fit quality is kept; the error sum accumulated here is discarded.
			oResult.FitQuality = CalculateFitQuality( yInput, dCapabilityLimit, ref dLearningPotential, ref dLearningRate, ref dErrorSum );

			return oResult;
        }

		/// <summary>
		/// Returns null for a null or empty input. When fitting declines a short series, the newly
		/// created result with no Y is returned instead of null. A user-defined capability limit
		/// replaces the derived one on both paths.
		/// </summary>
		public static LearnCurveResult GenerateLearnCurve(double[] yInput, int iPredictionPoints, bool bUseDrillingCompatibleAlgorithm, bool bUseFitRateOpt, double? ndUserDefinedCapabilityLimit = null )
		{
			LearnCurveResult oResult = new LearnCurveResult();

			if (yInput == null || yInput.Length == 0)
				oResult = null;
			else
			{ 
				LearnCurve.CValuesResult oCValues = null;

				if (bUseDrillingCompatibleAlgorithm)
					oCValues = LearnCurve.Calculate_C_Values_Drilling(yInput, ndUserDefinedCapabilityLimit );
				else
					oCValues = LearnCurve.Calculate_C_Values_Completions(yInput, bUseFitRateOpt, ndUserDefinedCapabilityLimit );

				if (oCValues != null)
					oResult = GenerateLearnCurve( yInput, iPredictionPoints, oCValues.CapabilityLimit, oCValues.LearningPotential, oCValues.LearningRate );
			}

			return oResult;
		}

		/// <summary>
		/// Adds the squared residuals of the curve over the input to whatever dErrorSum already
		/// holds, then scores the fit. The potential and rate are passed by ref but are only read.
		/// </summary>
		private static double CalculateFitQuality( double[] Y, double dCapabilityLimit, ref double dLearningPotential, ref double dLearningRate, ref double dErrorSum )
        {
			// Calculate Terror
			double[] TErrorsSquared = new double[ Y.Count()];

			for (int x = 0; x <= Y.Count() - 1; x++)
			{
				double result = dCapabilityLimit + dLearningPotential * Math.Exp(-dLearningRate * x);
				TErrorsSquared[x] = Math.Pow(Y[x] - result, 2d);
				dErrorSum += TErrorsSquared[x];
			}

			return CalculateFitQuality(Y, TErrorsSquared.ToArray());
		}

		/// <summary>
		/// Scores the fit as (‖Y‖ − ‖error‖) / ‖Y‖ using Euclidean norms: 1 for a perfect fit,
		/// lower as residuals grow, and negative once the residual norm exceeds the data norm. For
		/// example, squared sums of 100 and 4 give (10 − 2) / 10 = 0.8; an all-zero series scores
		/// 0.
		/// </summary>
		private static double CalculateFitQuality( double[] Y, double[] arTErrorsSquared )
        {
			double sqaredFit = 0;

			double ySquaredSum = 0;
			double tErrorSquaredSum = 0;
			for (int x = 0; x <= Y.Count() - 1; x++)
			{
				ySquaredSum += Math.Pow(Y[x], 2);
				tErrorSquaredSum += arTErrorsSquared[x];
			}

			if (ySquaredSum > 0)
				sqaredFit = (Math.Sqrt(ySquaredSum) - Math.Sqrt(tErrorSquaredSum)) / Math.Sqrt(ySquaredSum);

			return sqaredFit;
		}

		/// <summary>
		/// C is 90% of the smallest non-zero value after the first non-zero one, or the user value.
		/// P is the first value minus C, so the curve at n = 0 equals the first observation. The
		/// rate is then found by grid search over 60 trial rates starting at -1 in steps of 0.05,
		/// each scored by its squared error.
		/// </summary>
		private static CValuesResult Calculate_C_Values_Drilling(double[] Y, double? ndUserDefinedCapabilityLimit = null )
		{
			CValuesResult oResult = new CValuesResult();

			double c = 0;
			double dLearningRateTemp = 0;
			double cstep = 0.05;
			double cstart = -1;
			double cstop = 2;

			int Z = Convert.ToInt32((cstop - cstart) / cstep);
			double[] xtemp = new double[Z];

			if (Y.Where(v => v != 0).Count() <= 2) return null; //If this happens, do not build learn curve

			// The first non-zero value is skipped, so for {40, 12, 15, 0, 18} c is the minimum of
			// {12, 15, 18}, which is 12, giving C = 10.8.
			c = Y.Where(v => v != 0).Skip(1).Min();

			if (ndUserDefinedCapabilityLimit.HasValue)
				oResult.CapabilityLimit = ndUserDefinedCapabilityLimit.Value;
			else
				oResult.CapabilityLimit = 0.9 * c;

			oResult.LearningPotential = Y.First() - oResult.CapabilityLimit;

			dLearningRateTemp = cstart;
			for (int z = 0; z <= Z - 1; z++)
			{
				xtemp[z] = 0;
				for (int x = 0; x <= Y.Count() - 1; x++)
				{
					// Clamping the exponent to ±25 keeps Math.Exp finite for every trial rate and
					// series length; e^25 is about 7.2e10.
					double dExpParam = -dLearningRateTemp * x;
					//Gracefully handle possible overflow conditions
					dExpParam = Math.Min(dExpParam, 25d); //Math.Log(double.MaxValue, Math.E) is approximately 709
					dExpParam = Math.Max(-25d, dExpParam); //EXP(-25) is 5.42E-12, close enough to 0

					double result = Y[x] - (oResult.CapabilityLimit + oResult.LearningPotential * Math.Exp(dExpParam));
					xtemp[z] += result * result; //Square the results
				}
				dLearningRateTemp += cstep;
			}
			int iMinimaIndex = 0;
			double min = double.MaxValue;

			for (int z = 0; z <= Z - 1; z++)
			{
				// The strict comparison keeps the earliest trial when errors tie.
				if (xtemp[z] < min)
				{
					min = xtemp[z];
					iMinimaIndex = z;
				}
			}

			oResult.LearningRate = cstart + iMinimaIndex * cstep;

			return oResult;
		}

		/// <summary>
		/// With fit-rate optimisation, capability limits of 10% to 90% of the minimum time are each
		/// regressed, and the set with the lowest error wins. Otherwise C is 90% of that minimum,
		/// or the user value, and a single regression gives P and r. Supplying a user value always
		/// turns the optimisation off.
		/// </summary>
		private static CValuesResult Calculate_C_Values_Completions(double[] Y, bool bUseFitRateOpt, double? ndUserDefinedCapabilityLimit = null )
		{
			CValuesResult oResult = new CValuesResult();
			double dErrorMin = 0;

			if (ndUserDefinedCapabilityLimit.HasValue)
				bUseFitRateOpt = false;

			//If this happens, do not build learn curve
			//Idea here is that the learning curve will be built off a single operation, which is trash time in the actual data. Don't use it for composite, and don't use it to build a model that will then be used to model a well plan from ASP data
			if (Y.Where(v => v != 0).Count() <= 2) return null;

			//First determine the capability limit
			double dMinimumTime = Y.Where(v => v != 0).Skip(1).Min();

			if( bUseFitRateOpt )
			{ 
				int[] cfitrate = { 10, 20, 30, 40, 50, 60, 70, 80, 90 };
				double[] capabilitylimit_temp = new double[cfitrate.Count()];
				double[] tError_temp = new double[cfitrate.Count()];

				for (int c = cfitrate.Count() - 1; c >= 0; c += -1)
				{
					// Example: a minimum time of 50 gives candidates 45, 40, … down to 5. They are
					// tried from 90% downward, so when errors are equal the higher limit is kept.
					capabilitylimit_temp[c] = dMinimumTime * cfitrate[c] / 100d;

					double dSubDecayPotential = 0;
					double dSubDecayRate = 0;

					tError_temp[c] = CalculateTError(Y, capabilitylimit_temp[c], ref dSubDecayPotential, ref dSubDecayRate );

					//Base on minimum unfit, return values used
					if (c == cfitrate.Count() - 1 || dErrorMin > tError_temp[c])
					{
						dErrorMin = tError_temp[c];
						oResult.CapabilityLimit = capabilitylimit_temp[c];
						oResult.LearningPotential = dSubDecayPotential;
						oResult.LearningRate = dSubDecayRate;
					}
				}
			}
			else
			{
				if (ndUserDefinedCapabilityLimit.HasValue)
					oResult.CapabilityLimit = ndUserDefinedCapabilityLimit.Value;
				else
					oResult.CapabilityLimit = 0.9 * dMinimumTime;

                double dLearningPotential = 0;
                double dLearningRate = 0;
				CalculateTError(Y, oResult.CapabilityLimit, ref dLearningPotential, ref dLearningRate );

				oResult.LearningPotential = dLearningPotential;
				oResult.LearningRate = dLearningRate;
			}

			return oResult;
		}

		/// <summary>
		/// Fits ln(Y − C) = b0 − r·x by least squares, giving P = e^b0 and r = −slope. For example,
		/// Y = C + 100·e^(−0.1x) gives b0 ≈ 4.605 and slope −0.1, so P = 100 and r = 0.1. Returns
		/// the curve's squared error over Y, or 0 for an empty series without touching the refs.
		/// </summary>
		private static double CalculateTError( double[] Y, double dCapabilityLimit, ref double dLearningPotential, ref double dLearningRate )
        {
			int i = 0;

			if (Y.Count() == 0)
				return 0;

			double[] X = new double[Y.Count()];
			double[] adLogY = new double[Y.Count()];
			for (i = 0; i <= Y.Count() - 1; i++) X[i] = i;

			double xavg = X.Average();

			var loopTo2 = Y.Count() - 1;
			for (i = 0; i <= loopTo2; i++)
			{
				double result = Y[i] - dCapabilityLimit;
				// Points at or below C keep a log of 0 and still take part in the averages and
				// sums.
				if (result > 0)
					adLogY[i] = Math.Log(result);
			}
            double yavg = adLogY.Average();

            double xsubavg;
            double SS_XY = 0;
            double SS_XX = 0;
            double d = 0;
            for (i = 0; i <= Y.Count() - 1; i++)
            {
                xsubavg = X[i] - xavg;
                d = xsubavg * (adLogY[i] - yavg);
                SS_XY = SS_XY + d;
                SS_XX = SS_XX + Math.Pow(xsubavg, 2d);
            }

            double SS_energyrate;
            // A single point has no spread in x, so the slope falls back to 0, giving r = 0.
            if (SS_XX != 0)
                SS_energyrate = SS_XY / SS_XX;
            else
                SS_energyrate = 0d;

            double b_0 = yavg - SS_energyrate * xavg;

            dLearningPotential = Math.Exp(b_0);
            dLearningRate = -SS_energyrate;

            // Calculate the error sum
            double dErrorSum = 0;

            CalculateFitQuality(Y, dCapabilityLimit, ref dLearningPotential, ref dLearningRate, ref dErrorSum );

            return dErrorSum;
        }
	}
}
