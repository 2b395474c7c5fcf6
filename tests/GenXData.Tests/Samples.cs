using System.IO;

namespace GenXData.Tests
{
    internal static class Samples
    {
        public const string Las = @"~VERSION INFORMATION
 VERS.                 2.0 :   CWLS LOG ASCII STANDARD -VERSION 2.0
 WRAP.                  NO :   ONE LINE PER DEPTH STEP
~WELL INFORMATION
 STRT.M          1670.0000 :   START DEPTH
 STOP.M          1669.7500 :   STOP DEPTH
 STEP.M          -0.1250   :   STEP
 NULL.           -999.25   :   NULL VALUE
 WELL.           AAAAA 1-1 :   WELL
~CURVE INFORMATION
 DEPT.M                    :   1  DEPTH
 DT  .US/M                 :   2  SONIC TRANSIT TIME
 RHOB.K/M3                 :   3  BULK DENSITY
~A  DEPTH     DT    RHOB
1670.000   123.450 2550.000
1669.875   123.450 -999.25
1669.750   -999.25 2550.000
";

        public static string WriteLas(string dir, string name = "well.las")
        {
            string file = Path.Combine(dir, name);
            File.WriteAllText(file, Las);
            return file;
        }
    }
}
