/*
 * Exception carrying a message from a failed connector operation, such as an SFTP download.
 */
using System;
using System.Windows.Forms;

namespace SOLVEREX.Libraries.GenXConnectors
{
    public class ConnectorException : ApplicationException
    {
        public ConnectorException(string message) : base(message)
        {

        }
    }
}
