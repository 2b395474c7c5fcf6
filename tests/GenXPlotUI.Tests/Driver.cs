using System;

namespace GenXPlotUI.Tests
{
    /// <summary>Runs the program in a child process (see StartTests).</summary>
    public static class Driver
    {
        [STAThread]
        public static int Main(string[] args)
        {
            return 0;
        }
    }
}
