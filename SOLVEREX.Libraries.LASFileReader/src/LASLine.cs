/*
 * One header line split into its four fields and tagged with the section that was current when the
 * line was read.
 */
using System;

namespace SOLVEREX.Libraries.LASFileReader
{
	public class LASLine
	{
		public LASLine()
		{

		}
		public string Mnemonic { get; internal set; }
		public string Units { get; internal set; }
		public string Data { get; internal set; }
		public string Description { get; internal set; }
		public SectionEnum Section { get; internal set; }

		public enum SectionEnum
		{
			None = 0,
			Version = 1,
			WellInformation = 2,
			CurveInformation = 3,
			ParameterInformation = 4,
			LogData = 6,
			OtherInformation = 7
		}
	}
}
