/*
 * Immutable histogram bin holding its one-based number, lower bound, count and a label such as "0
 * -> 2", or "10 -> ∞" when it has no end.
 */
using System;

namespace SOLVEREX.Libraries.GenAnalysis.Statistics
{
    public class HistorgramItem
	{
		public HistorgramItem(int binNo, double binStart, double? binEnd, int frequency)
		{
			this.Bin = binNo;
			this.Interval = binStart;
			this.DisplayName = String.Format("{0} -> {1}", binStart, (binEnd != null) ? binEnd.Value.ToString() : "∞");
			this.Frequency = frequency;
		}

		public int Bin { get; }

		public double Interval { get; }

		public string DisplayName { get; }

		public int Frequency { get; }
	}
}
