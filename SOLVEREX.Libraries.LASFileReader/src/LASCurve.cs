/*
 * Holds one curve's definition from the curve section and its log values, one entry per data row,
 * with null wherever the row held the file's null marker.
 */
using System.Collections.Generic;

namespace SOLVEREX.Libraries.LASFileReader
{
	public class LASCurve
	{
		public LASCurve(string mnemonic, string units, string apiCode, string description)
		{
			Mnemonic = mnemonic;
			Units = units;
			APICode = apiCode;
			Description = description;
			Values = new List<double?>();
		}

		public string Mnemonic { get; internal set; }
		public string Units { get; internal set; }
		public string APICode { get; internal set; }
		public string Description { get; internal set; }
		public List<double?> Values { get; internal set; }

		public override string ToString()
		{
			return $"{Description} [{Units}]";
		}
	}
}
