/*
 * Replaces every character not allowed in a file name, path separators included, with an
 * underscore: "a/b" becomes "a_b".
 */
using System;
using System.Linq;

namespace SOLVEREX.Controls.DevExpressExtensions
{
    static class Helpers
    {
        public static string ReplaceInvalidChars(string filename)
        {
            return string.Join("_", filename.Split(System.IO.Path.GetInvalidFileNameChars()));
        }
    }
}
