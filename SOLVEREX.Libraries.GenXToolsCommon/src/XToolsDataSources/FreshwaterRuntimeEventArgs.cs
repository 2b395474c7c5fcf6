/*
 * Event argument classes: one names the data source to reload automatically, the other carries a
 * file's stored password and leaves EnteredPassword null until a handler sets it.
 */
namespace SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources
{
    public class DoAutoReloadEventArgs
    {
        public DoAutoReloadEventArgs(string dataSourceName)
        {
            this.DataSourceName = dataSourceName;
        }

        public string DataSourceName { get; }
    }

    public class RequestPasswordEventArgs
    {
        public RequestPasswordEventArgs(string password)
        {
            this.FilePassword = password;
        }

        public string FilePassword { get; set; }
        public string EnteredPassword { get; set; }
    }
}
