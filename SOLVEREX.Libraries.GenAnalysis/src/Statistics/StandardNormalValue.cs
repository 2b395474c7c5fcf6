/*
 * Immutable pair of a z-score and its cumulative fraction, one row of the standard normal table.
 */
namespace SOLVEREX.Libraries.GenAnalysis.Statistics
{
	internal class StandardNormalValue
	{
		public StandardNormalValue(double zScore, double fraction)
		{
			ZScore = zScore;
			Fraction = fraction;
		}

		public double ZScore { get; }

		public double Fraction { get; }
	}
}
