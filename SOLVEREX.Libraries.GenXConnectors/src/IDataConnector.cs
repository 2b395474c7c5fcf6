/*
 * The contract every data-source connector offers; BaseConnector.GetConnectorTypes finds
 * connectors by this interface's name.
 */
using System.Collections.Generic;
using System.Threading.Tasks;

namespace SOLVEREX.Libraries.GenXConnectors
{
    public interface IDataConnector
    {
        void InitializeProperties();
        void PropertiesRestored();
        Task<List<ColumnDefinition>> GetColumnDefinitionsAsync();
        IEnumerable<object[]> GetData(int? rowLimit);
    }

    /// <summary>
    /// A connector that reads one file or URL, which FileSourcePropertyEditor edits.
    /// </summary>
    public interface IBaseFileSourceConnector
    {
        FileSource FileOrURL { get; set; }
    }
}
