/*
 * Writes one debug log line of the form 'MethodName elapsed: message' from a method, its elapsed
 * time and a message.
 */
using System;
using System.Reflection;
using Melvevan.Libraries.VelviTia.ApplicationFeedback;

namespace SOLVEREX.Libraries.GenXToolsCommon
{
    public static class MethodTimeLogger
    {
        public static void Log(MethodBase methodBase, TimeSpan elapsed, string message)
        {
            Logging.LogDebug(String.Format("{0} {1}: {2}", methodBase.Name, elapsed, message));
        }
    }
}
