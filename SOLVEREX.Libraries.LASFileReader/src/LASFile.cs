/*
 * Reads a log file line by line, tracks which tilde section each line belongs to, and passes the
 * line to that section's parser, which fills one shared LASFileStructure. Header lines are split
 * into mnemonic, units, data and description and kept in Lines. Version and well values are copied
 * into Header, curve lines become LASCurve entries, and each data row is spread over the curves by
 * position. Curve and NULL lines must come before the ~A rows, because rows are matched against
 * the curves and null marker already read.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;

namespace SOLVEREX.Libraries.LASFileReader
{
	public static class LASFile
	{
		/// <summary>
		/// Shared by all parse methods during one Open; each call to Open replaces it with a new
		/// structure.
		/// </summary>
		private static LASFileStructure _structure;
		/// <summary>
		/// The values of a wrapped depth step read so far.
		/// </summary>
		private static List<double?> _wrappedRow;


		public static LASFileStructure Open(string fileName)
		{
			_structure = new LASFileStructure(fileName);
			_wrappedRow = null;
			// Lines before the first section marker arrive as None and ~OTHER lines have no case,
			// so both are skipped.
			ParseSections(fileName, (s, l) =>
			{
				switch(s) {
					case LASLine.SectionEnum.None:
						break;
					case LASLine.SectionEnum.Version:
						ParseVersion(l, s);
						break;
					case LASLine.SectionEnum.WellInformation:
						ParseWellInformation(l, s);
						break;
					case LASLine.SectionEnum.CurveInformation:
						ParseCurveInformation(l, s);
						break;
					case LASLine.SectionEnum.ParameterInformation:
						ParseParameterInformation(l, s);
						break;
					case LASLine.SectionEnum.LogData:
						ParseLogData(l, s);
						break;
				}
			});
			return _structure;
		}
		private static void ParseVersion(string line, LASLine.SectionEnum section)
		{
			var l = SplitLASLine(line, section);
			_structure.Lines.Add(l);
			// WRAP is true for any value other than NO, compared in upper case.
			if (l.Mnemonic == "VERS")
				_structure.Header.Version = double.Parse(l.Data, CultureInfo.InvariantCulture);
			else if (l.Mnemonic == "WRAP")
				_structure.Header.Wrap = l.Data.ToUpper() != "NO";

		}
		private static void ParseWellInformation(string line, LASLine.SectionEnum section)
		{
			var l = SplitLASLine(line, section);
			_structure.Lines.Add(l);

			// Mnemonics are compared exactly, so case and spelling must match; other well lines
			// are kept only in Lines.
			if (l.Mnemonic == "STRT")
				_structure.Header.StartDepth = double.Parse(l.Data, CultureInfo.InvariantCulture);
			else if (l.Mnemonic == "STOP")
				_structure.Header.StopDepth = double.Parse(l.Data, CultureInfo.InvariantCulture);
			else if (l.Mnemonic == "STEP")
				_structure.Header.Step = double.Parse(l.Data, CultureInfo.InvariantCulture);
			else if (l.Mnemonic == "NULL")
				_structure.Header.NullValue = double.Parse(l.Data, CultureInfo.InvariantCulture);
			else if (l.Mnemonic == "COMP")
				_structure.Header.Company = l.Data;
			else if (l.Mnemonic == "WELL")
				_structure.Header.WellName = l.Data;
			else if (l.Mnemonic == "FLD")
				_structure.Header.FieldName = l.Data;
			else if (l.Mnemonic == "RIGN")
				_structure.Header.RigName = l.Data;
			else if (l.Mnemonic == "RIGTYP")
				_structure.Header.RigType = l.Data;
			else if (l.Mnemonic == "CTRY")
				_structure.Header.Country = l.Data;

		}
		private static void ParseCurveInformation(string line, LASLine.SectionEnum section)
		{
			var l = SplitLASLine(line, section);
			_structure.Lines.Add(l);
			// The data field of a curve line becomes the curve's APICode.
			_structure.Curves.Add(new LASCurve(l.Mnemonic, l.Units, l.Data, l.Description));
		}
		private static void ParseParameterInformation(string line, LASLine.SectionEnum section)
		{
			var l = SplitLASLine(line, section);
			_structure.Lines.Add(l);
		}
		private static void ParseLogData(string line, LASLine.SectionEnum section)
		{
			var row = SplitLogLine(line);
			// A wrapped file spreads one depth step over several lines, which are gathered until
			// every curve has a value.
			if (_structure.Header.Wrap)
			{
				_wrappedRow = _wrappedRow ?? new List<double?>();
				_wrappedRow.AddRange(row);
				if (_wrappedRow.Count < _structure.Curves.Count)
					return;
				row = _wrappedRow;
				_wrappedRow = null;
			}
			_structure.LogDataCount++;
			int c = 0;
			// Values go to curves by position: the first value to the first curve defined, the
			// second to the second, and so on. A row with fewer values leaves the last curves null.
			foreach(var curve in _structure.Curves )
			{
				curve.Values.Add(c < row.Count ? row[c] : null);
				c++;
			}
			
		}
		private static void ParseSections(string fileName, Action<LASLine.SectionEnum, string> processLine)
		{
			LASLine.SectionEnum currentSection = LASLine.SectionEnum.None;

			using (StreamReader reader = new StreamReader(fileName))
			{
				while (!reader.EndOfStream)
				{
					// Section markers are matched by prefix, so ~V and ~VERSION both select
					// Version.
					string line = reader.ReadLine().Trim();

					if (line.StartsWith("~V")) currentSection = LASLine.SectionEnum.Version;
					else if (line.StartsWith("~W")) currentSection = LASLine.SectionEnum.WellInformation;
					else if (line.StartsWith("~C")) currentSection = LASLine.SectionEnum.CurveInformation;
					else if (line.StartsWith("~P")) currentSection = LASLine.SectionEnum.ParameterInformation;
					else if (line.StartsWith("~A")) currentSection = LASLine.SectionEnum.LogData;
					else if (line.StartsWith("~O")) currentSection = LASLine.SectionEnum.OtherInformation;

					// Marker lines, lines starting with # and blank lines never reach the
					// callback.
					if (line.Length > 0 && !line.StartsWith("~") && !line.StartsWith("#"))
					{
						processLine?.Invoke(currentSection, line);
					}
				}
			}
		}
		private static List<double?> SplitLogLine(string line)
		{
			var row = new List<double?>();
			string[] curveValues = line.Split(" ".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
			foreach (var v in curveValues)
			{
				double value;
				// Tokens that don't parse as numbers are dropped, which moves later values one
				// position left.
				if (double.TryParse(v, NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.InvariantCulture, out value))
				{
					// A value exactly equal to the header NULL value is stored as null instead of
					// the number.
					if (_structure.Header.NullValue == value)
						row.Add(null);
					else
						row.Add(value);
				}
			}
			return row;
		}
		private static LASLine SplitLASLine(string line, LASLine.SectionEnum section)
		{
			// The mnemonic is everything before the first dot, the units run to the first space
			// after it, the data runs to the last colon, and the description follows it; for
			// 'DEPT.M 0.0 : Depth' that gives DEPT, M, 0.0 and Depth.
			int DotPoint = line.IndexOf(".");
			int LastSpace = line.IndexOf(" ", DotPoint);
			int LastColon = line.LastIndexOf(":");
			return new LASLine()
			{
				Mnemonic = line.Substring(0, DotPoint).Trim(),
				Units = line.Substring(DotPoint + 1, LastSpace - DotPoint).Trim(),
				Data = line.Substring(LastSpace, LastColon - LastSpace).Trim(),
				Description = line.Substring(LastColon + 1).Trim(),
				Section = section
			};
		}
	}
}
