/*
 * Writes LAS text to a temporary file and checks that LASFile.Open reads it into header values,
 * curve definitions and one list of values per curve, with the file's NULL value turned into null.
 * The single test reuses the same file for three inputs in turn: the one-line-per-step sample, the
 * wrapped sample read under a German culture, and the sample with a short last row. The temporary
 * file is deleted in the outer finally whatever the assertions do.
 */
using System.Globalization;
using System.IO;
using System.Linq;
using SOLVEREX.Libraries.LASFileReader;
using Xunit;

namespace LASFileReader.Tests
{
    public class LASFileTests
    {
        /// <summary>
        /// One depth step per line, with NULL given as -999.25, so the -999.25 cells in the data
        /// rows are expected to come back as null.
        /// </summary>
        private const string Sample = @"~VERSION INFORMATION
 VERS.                 2.0 :   CWLS LOG ASCII STANDARD -VERSION 2.0
 WRAP.                  NO :   ONE LINE PER DEPTH STEP
~WELL INFORMATION
#MNEM.UNIT       DATA                  DESCRIPTION
 STRT.M          1670.0000 :   START DEPTH
 STOP.M          1669.7500 :   STOP DEPTH
 STEP.M          -0.1250   :   STEP
 NULL.           -999.25   :   NULL VALUE
 COMP.           ANY OIL COMPANY INC. :   COMPANY
 WELL.           AAAAA 1-1 :   WELL
~CURVE INFORMATION
 DEPT.M                    :   1  DEPTH
 DT  .US/M       60 520 32 00 :   2  SONIC TRANSIT TIME
 RHOB.K/M3       45 350 01 00 :   3  BULK DENSITY
~PARAMETER INFORMATION
 BHT .DEGC       35.5000   :   BOTTOM HOLE TEMPERATURE
~A  DEPTH     DT    RHOB
1670.000   123.450 2550.000
1669.875   123.450 -999.25
1669.750   -999.25 2550.000
";

        /// <summary>
        /// With WRAP YES one depth step spans several lines, so values are taken in curve order
        /// across line breaks: the first step reads 1670.5, 123.45, 2550.0 and the second reads
        /// 1669.5, -999.25 (null), 2551.5. The free text section ~Other sits between the parameters
        /// and the data.
        /// </summary>
        private const string Wrapped = @"~Version
 VERS.   2.0 : CWLS LOG ASCII STANDARD -VERSION 2.0
 WRAP.   YES : MULTIPLE LINES PER DEPTH STEP
~Well
 NULL.   -999.25 : NULL VALUE
~Curve
 DEPT.M    : DEPTH
 DT  .US/M : SONIC TRANSIT TIME
 RHOB.K/M3 : BULK DENSITY
~Parameter
 BHT .DEGC 35.5 : BOTTOM HOLE TEMPERATURE
~Other
Logged with a free text note
~A
1670.5
 123.45 2550.0
1669.5
 -999.25
 2551.5
";

        [Fact]
        public void Open_ReadsHeaderAndCurves_NullBecomesNull()
        {
            string file = Path.GetTempFileName();
            try
            {
                File.WriteAllText(file, Sample);

                var las = LASFile.Open(file);

                Assert.Equal(2.0, las.Header.Version);
                Assert.False(las.Header.Wrap);
                Assert.Equal(1670.0, las.Header.StartDepth);
                Assert.Equal(-0.125, las.Header.Step);
                Assert.Equal(-999.25, las.Header.NullValue);
                Assert.Equal("ANY OIL COMPANY INC.", las.Header.Company);
                Assert.Equal("AAAAA 1-1", las.Header.WellName);
                Assert.Equal(new[] { "DEPT", "DT", "RHOB" }, las.Curves.Select(c => c.Mnemonic).ToArray());
                Assert.Equal("US/M", las.Curves[1].Units);
                // The description is the text after the colon with its leading spaces removed and
                // its inner double space kept.
                Assert.Equal("2  SONIC TRANSIT TIME", las.Curves[1].Description);
                Assert.Equal(3, las.LogDataCount);
                Assert.Equal(new double?[] { 1670.0, 1669.875, 1669.75 }, las.Curves[0].Values.ToArray());
                Assert.Equal(new double?[] { 123.45, 123.45, null }, las.Curves[1].Values.ToArray());
                Assert.Equal(new double?[] { 2550.0, null, 2550.0 }, las.Curves[2].Values.ToArray());
                // Parameter lines stay in Lines, tagged with their section, and their data is kept
                // as the written text "35.5000" rather than a number.
                Assert.Contains(las.Lines, l => l.Mnemonic == "BHT" && l.Section == LASLine.SectionEnum.ParameterInformation && l.Data == "35.5000");

                var culture = CultureInfo.CurrentCulture;
                // In de-DE the comma is the decimal separator and the dot groups thousands, so
                // these assertions only pass if the numbers are parsed independently of the
                // current culture. The culture is restored in the finally block so later tests
                // keep their own.
                CultureInfo.CurrentCulture = new CultureInfo("de-DE");
                try
                {
                    File.WriteAllText(file, Wrapped);
                    las = LASFile.Open(file);
                    Assert.Equal(-999.25, las.Header.NullValue);
                    Assert.Equal(2, las.LogDataCount);
                    Assert.Equal(new double?[] { 1670.5, 1669.5 }, las.Curves[0].Values.ToArray());
                    Assert.Equal(new double?[] { 123.45, null }, las.Curves[1].Values.ToArray());
                    Assert.Equal(new double?[] { 2550.0, 2551.5 }, las.Curves[2].Values.ToArray());

                    // Drops the last RHOB value from the third row; the missing trailing value is
                    // expected as null rather than shifting or failing the read.
                    File.WriteAllText(file, Sample.Replace("1669.750   -999.25 2550.000", "1669.750   -999.25"));
                    las = LASFile.Open(file);
                    Assert.Equal(new double?[] { 2550.0, null, null }, las.Curves[2].Values.ToArray());
                }
                finally
                {
                    CultureInfo.CurrentCulture = culture;
                }
            }
            finally
            {
                File.Delete(file);
            }
        }
    }
}
