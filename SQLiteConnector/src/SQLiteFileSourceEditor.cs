/*
 * Gives the inherited FileOrURL property editor a SQLite file description and a "db*" extension
 * pattern.
 */
using SOLVEREX.Libraries.GenXConnectors;

namespace SQLServerConnector
{
    public class SQLiteFileSourceEditor : FileSourcePropertyEditor
    {
        public SQLiteFileSourceEditor()
        {
            _fileTypeDescription = "SQLite 3+ Files";
            _fileTypeExtention = "db*";
        }
    }
}
