/*
 * Defines the exception that the property and template code throw in place of any underlying
 * failure, and a class that only stores the data source name it is given.
 */
using System;
using System.Data.SQLite;
using System.Data.Common;

namespace SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources
{
    class DataSourceManagerException : ApplicationException
    {
        public DataSourceManagerException(string sDescription): base(sDescription)
        {
        }

        public DataSourceManagerException(Exception innerException) : base(innerException.Message, innerException)
        {
        }
    }

    public class SingleDataSourceManager
    {
        private string _dataSourceName;

        public SingleDataSourceManager(string dataSourceName)
        {
            _dataSourceName = dataSourceName;
        }
    }
}
