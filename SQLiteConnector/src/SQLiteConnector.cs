/*
 * Connects the import tool to a SQLite file through System.Data.SQLite by building a read-only
 * connection string and SELECT statements for a chosen table, view or custom query. Its settings
 * live in the inherited _connectorProperties bag. InitializeExtraProperties seeds the keys, the
 * property setters write into the bag, and PropertiesRestored rebuilds the cached FileSource from
 * its stored JSON. The base class calls GetConnection, GetCommand and the SQL generators. The
 * table and view lists come from the provider's schema collections.
 */
using SOLVEREX.Libraries.GenXConnectors;
using SOLVEREX.Libraries.GenXConnectors.Database;
using SOLVEREX.Libraries.GenXConnectors.UI;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.Data.SQLite;
using System.Data;
using System.Drawing;
using System.Drawing.Design;
using System.Text;
using System.Threading.Tasks;

namespace SQLServerConnector
{
    public class SQLiteConnector : BaseDatabaseConnector
    {
        /// <summary>
        /// Object form of the FileOrURL entry, which the property bag holds only as JSON.
        /// ConnectionString reads the file path through it.
        /// </summary>
        private FileSource _fileSource = null;

        public override bool IsProfessional { get { return false; } }
        public override string DisplayType { get { return "SQLite Database 3+ Files"; } }
        public override string Description { get { return "Import data stored in an SQLite 3+ Database"; } }
        public override Image Icon { get { return global::SQLServerConnector.Properties.Resources.sqlite32; } }
        public override int DisplayOrdinal
        {
            get { return 10; }
        }

        [System.ComponentModel.Category("Source"),
        System.ComponentModel.DisplayName("File or URL"),
        System.ComponentModel.EditorAttribute(typeof(SQLiteFileSourceEditor), typeof(UITypeEditor))]
        public virtual FileSource FileOrURL
        {
            get
            {
                return _fileSource;
            }
            // Writes the JSON copy next to the cached object so the two stay in step. Assigning
            // null stores the JSON text "null".
            set
            {
                _fileSource = value;
                _connectorProperties["FileOrURL"] = JsonConvert.SerializeObject(_fileSource);
            }
        }

        public bool LegacyPre33
        {
            // The stored value is converted on every read. InitializeExtraProperties seeds it with
            // false.
            get { return Convert.ToBoolean(_connectorProperties["LegacyPre33"]); }
            set
            {
                _connectorProperties["LegacyPre33"] = value;
            }
        }

        public string Password
        {
            get { return Convert.ToString(_connectorProperties["Password"]); }
            set
            {
                _connectorProperties["Password"] = value;
            }
        }

        public override async Task<BaseConnectorUI> GetPropertiesControlAsync()
        {
            return await Task.FromResult(new UI.SQLiteDBConfig());
        }

        /// <summary>
        /// Runs after the base restores the bag, so the cached FileSource is rebuilt from whatever
        /// JSON was restored.
        /// </summary>
        protected override void PropertiesRestored()
        {
            base.PropertiesRestored();

            string fileSourceJSON = Convert.ToString(_connectorProperties["FileOrURL"]);
            _fileSource = JsonConvert.DeserializeObject<FileSource>(fileSourceJSON);
        }

        protected override void InitializeExtraProperties()
        {
            _connectorProperties.Add("FileOrURL", "");
            _connectorProperties.Add("LegacyPre33", false);
            _connectorProperties.Add("Password", "");
        }

        protected override DbConnection GetConnection()
        {
            return new SQLiteConnection(ConnectionString);
        }

        protected override DbCommand GetCommand(DbConnection cn, int? rowLimit = null)
        {
            // The cast holds because GetConnection always builds a SQLiteConnection. The statement
            // text comes from GetQuery with the same row limit.
            return new SQLiteCommand(GetQuery(rowLimit), (SQLiteConnection)cn);
        }

        private string ConnectionString
        {
            get
            {
                StringBuilder cnStr = new StringBuilder();
                // Read Only=True opens the file without write access. The path comes from
                // FileOrURL.GetLocalFile().
                cnStr.Append("Data Source=" + FileOrURL.GetLocalFile() + ";Version=3;Read Only=True;");

                if (LegacyPre33) cnStr.Append("Legacy Format=True;");
                // With LegacyPre33 set and Password "pw" the result is Data
                // Source=<path>;Version=3;Read Only=True;Legacy Format=True;Password="pw"; while an
                // empty password adds no Password key.
                if (!string.IsNullOrEmpty(Password)) cnStr.Append("Password=\"" + Password.Replace("\\", "\\\\").Replace("\"", "\\\"") + "\";");

                return cnStr.ToString();
            }
        }

        protected override string GenerateTableOrViewSQL(int? rowLimit=null)
        {
            // Double quotes in the name are doubled so it stays one quoted identifier. For
            // example, the name my"t with rowLimit 5 gives SELECT * FROM ("my""t")  LIMIT 5, and
            // with no limit the LIMIT clause is left out.
            return "SELECT * FROM (\"" + this.SelectedObjectName?.Replace("\"", "\"\"") + "\") " + (rowLimit.HasValue ? string.Format(" LIMIT {0}", rowLimit) :"");
        }

        protected override string GenerateCustomSQL(int? rowLimit=null)
        {
            // Wrapping CustomSQL as a subquery lets the same LIMIT clause apply to whatever query
            // was entered. A limit of 10 gives SELECT * FROM (query)  LIMIT 10.
            return "SELECT * FROM (" + this.CustomSQL + ") " + (rowLimit.HasValue ? string.Format(" LIMIT {0}", rowLimit) : "");
        }

        public override List<(string, string)> GetTables()
        {
            DataTable dataTable;
            List<(string, string)> ret = new List<(string, string)>();

            // The fourth restriction matches the schema's table type, so only rows of type "table"
            // come back. Sorting the DefaultView by TABLE_NAME makes the loop yield names
            // alphabetically, each as a (schema, name) pair.
            dataTable = GetSchema("Tables", new string[] { null, null, null, "table" });
            dataTable.DefaultView.Sort = "TABLE_NAME";
            foreach (DataRowView row in dataTable.DefaultView)
            {
                string schema = row["TABLE_SCHEMA"].ToString();
                string objectName = row["TABLE_NAME"].ToString();
                ret.Add(new(schema, objectName));
            }

            return ret;
        }


        public override List<(string, string)> GetViews()
        {
            DataTable dataTable;
            List<(string, string)> ret = new List<(string, string)>();

            // Same shape as GetTables, but the Views collection is read with no type restriction.
            dataTable = GetSchema("Views");
            dataTable.DefaultView.Sort = "TABLE_NAME";
            foreach (DataRowView row in dataTable.DefaultView)
            {
                string schema = row["TABLE_SCHEMA"].ToString();
                string objectName = row["TABLE_NAME"].ToString();
                ret.Add(new(schema, objectName));
            }

            return ret;
        }
    }
}
