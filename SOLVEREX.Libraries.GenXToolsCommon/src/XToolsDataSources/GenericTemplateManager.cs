/*
 * Creates the shared template table in a SQLite database with raw SQL, on its own connection from
 * the connection string. It does not drop an existing table first. Calling it when the table
 * already exists therefore fails, and that failure is rethrown as DataSourceManagerException with
 * the original message.
 */
using System;
using System.Data;
using System.Data.SQLite;
using SOLVEREX.Libraries.GenXToolsCommon.ORM;

namespace SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources
{
    public class GenericTemplateManager
    {
        public const string GLOBAL_TEMPLATE_TABLE = "__GLOBALTEMPLATES";

        public static void CreateGenericTemplateTable(string connectionString)
        {
            try {
                string sSQL;

                sSQL = "CREATE TABLE [" + GLOBAL_TEMPLATE_TABLE + "] ( ";
                sSQL += " [UniqueId] TEXT  NOT NULL, ";
                sSQL += " [GroupName] TEXT  NOT NULL, ";
                sSQL += " [TemplateName] TEXT  NOT NULL, ";
                sSQL += " [DataSourceName] TEXT  NOT NULL, ";
                sSQL += " [ShortDescription] TEXT, ";
                sSQL += " [LongDescription] TEXT, ";
                sSQL += " [ScreenShot] TEXT  NULL, ";
                sSQL += " [UserData] BLOB  NULL, ";
                sSQL += " [PluginId] TEXT  NOT NULL, ";
                sSQL += " [CreatedBy] TEXT  NULL, ";
                sSQL += " [CreationDate] DATE  NULL, ";
                sSQL += " [ModifiedBy] TEXT  NULL, ";
                sSQL += " [ModificationDate] DATE  NULL, ";
                sSQL += " [XMLTemplateDefinition] TEXT  NULL, ";
                sSQL += " [XpressMappedObject] TEXT  NULL, ";
                sSQL += " [XpressReportFile] TEXT  NULL, ";
                // Each template has its own id as the key, as the schema upgrade to version 18
                // makes it, so a plugin can hold any number of templates.
                sSQL += " PRIMARY KEY ([UniqueId]) )";


                using (SQLiteConnection cn = new SQLiteConnection(connectionString))
                {
                    cn.Open();
                    using (SQLiteCommand cmd = new SQLiteCommand(sSQL, cn))
                    {
                        // The connection was opened just above, so this only reopens it if it has
                        // closed since.
                        if (cn.State != ConnectionState.Open)
                            cn.Open();
                        cmd.ExecuteNonQuery();
                    }
                }
            }
            catch (Exception ex) {
                throw new DataSourceManagerException(ex.Message);
            } 
        }
    }
}
