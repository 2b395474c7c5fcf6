/*
 * Message-only ApplicationException subclass with no members of its own.
 */
using System;
using System.Windows.Forms;

namespace SOLVEREX.Libraries.GenXConnectors
{
    public class UnknownVersionException : ApplicationException
    {
        public UnknownVersionException(string sMsg) : base(sMsg)
        {
        }
    }
}
