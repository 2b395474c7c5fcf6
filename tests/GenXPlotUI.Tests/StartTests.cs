/*
 * Runs the test assembly as a separate mono process so that Program.Main and its start dialog run
 * for real. The scripted path through the dialog, the file the open dialog should return and the
 * recent file are all passed as environment variables. Each test builds any data set it needs in
 * this class's temporary folder before launching, then checks lines the process wrote to standard
 * output.
 */
using System.Diagnostics;
using System.IO;
using Xunit;

namespace GenXPlotUI.Tests
{
    /// <summary>The program started as a process (Driver runs its Program.Main), from its start dialog or a file argument.</summary>
    public class StartTests : MainFormTestBase
    {
        /// <summary>
        /// Standard output is read to the end before waiting for exit, so the child cannot stall on
        /// a full pipe. The wait is capped at 120000 ms, and a timeout fails the assertion.
        /// </summary>
        private string Run(string scenario, string arg = null, string file = null, string recent = null)
        {
            string exe = typeof(Driver).Assembly.Location;
            var psi = new ProcessStartInfo("mono", "\"" + exe + "\"" + (arg == null ? "" : " \"" + arg + "\""))
            {
                WorkingDirectory = Path.GetDirectoryName(exe),
                UseShellExecute = false,
                RedirectStandardOutput = true,
            };
            // GXP_RECENT is set on every run, empty when no recent file is given, so the child
            // never inherits a value from the test's own environment.
            psi.EnvironmentVariables["GXP_DRIVER"] = scenario;
            if (file != null) psi.EnvironmentVariables["GXP_FILE"] = file;
            psi.EnvironmentVariables["GXP_RECENT"] = recent ?? "";
            using (var p = Process.Start(psi))
            {
                string output = p.StandardOutput.ReadToEnd();
                Assert.True(p.WaitForExit(120000));
                return output;
            }
        }

        [Fact]
        public void StartDialogNewStartsAnUntitledSet()
        {
            string output = Run("New");
            Assert.Contains("recent link off", output);
            Assert.Contains("ready=True file= sources=", output);
        }

        [Fact]
        public void StartDialogBrowseOpensTheFileChosenInTheOpenDialog()
        {
            string file = MakeSet("fruit.xdb", "Fruit", Fruit);
            Assert.Contains("ready=True file=" + file + " sources=Fruit", Run("Browse", file: file));
        }

        [Fact]
        public void StartDialogRecentOpensTheLastFile()
        {
            string file = MakeSet("fruit.xdb", "Fruit", Fruit);
            string output = Run("Recent", recent: file);
            Assert.Contains("recent link on", output);
            Assert.Contains("ready=True file=" + file + " sources=Fruit", output);
        }

        [Fact]
        public void StartDialogCloseEndsTheProgramAfterAsking()
        {
            string output = Run("Close");
            Assert.Contains("asked: Are you sure you wish to exit the application?", output);
            Assert.Contains("closed", output);
        }

        [Fact]
        public void AFileArgumentIsOpenedAtStart()
        {
            string file = MakeSet("fruit.xdb", "Fruit", Fruit, "Sales", Sales);
            // An empty scenario with a file argument takes the command-line path instead of the
            // start dialog. Both sources written by MakeSet must be listed, and the add and view
            // commands must be on.
            Assert.Contains("ready=True file=" + file + " sources=Fruit,Sales add=True view=True", Run("", file));
        }

        [Fact]
        public void TheNewMenuListsThePlugInsAndOpensOneInDemoMode()
        {
            string file = MakeSet("fruit.xdb", "Fruit", Fruit);
            string output = Run("Plugin", file);
            Assert.Contains("menu: Multi-axis Plotting, Pie Charts", output);
            Assert.Contains("plot: Fruit demo=True", output);
        }
    }
}
