/*
 * Holds the values copied from the version and well sections; each one keeps its default, zero or
 * null, when the file has no line with the matching mnemonic.
 */
using System;

namespace SOLVEREX.Libraries.LASFileReader
{
	public class LASVersion
	{
		public LASVersion() { }
		public double Version { get; internal set; }
		public bool Wrap { get; internal set; }
		public double StartDepth { get; internal set; }
		public double StopDepth { get; internal set; }
		public double Step { get; internal set; }
		public double NullValue { get; internal set; }
		public string Company { get; internal set; }
		public string WellName { get; internal set; }
		public string FieldName { get; internal set; }
		public string RigName { get; internal set; }
		public string RigType { get; internal set; }
		public string Country { get; internal set; }
	}
}
