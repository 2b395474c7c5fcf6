/*
 * Holds everything read from one file: the source name, every split header line in file order, the
 * header values, the curves with their values and the count of data rows.
 */
using System.Collections.Generic;

namespace SOLVEREX.Libraries.LASFileReader
{
	public class LASFileStructure
	{
		public LASFileStructure(string fileName)
		{
			SourceFileName = fileName;
			Lines = new List<LASLine>();
			Header = new LASVersion();
			Well = new LASWell();
			Curves = new List<LASCurve>();
		}

		public string SourceFileName { get; internal set; }
		public List<LASLine> Lines { get; internal set; }
		public LASVersion Header { get; internal set; }
		public LASWell Well { get; internal set; }
		public List<LASCurve> Curves { get; internal set; }
		public int LogDataCount { get; internal set; }

	}
}
