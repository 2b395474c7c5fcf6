/*
 * Exception type carrying only a message, derived from ApplicationException.
 */
using System;

namespace SOLVEREX.Libraries.GenAnalysis.Statistics
{
    public class NumericalException : ApplicationException
    {
        public NumericalException(string message) : base(message)
        {
        }
    }
}
