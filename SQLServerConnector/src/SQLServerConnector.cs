/*
 * Describes a SQL Server source to the import framework and builds the SQL text it runs. The
 * connection string is kept in the shared property bag, so it is saved and restored with the other
 * connector settings. The connection and command come from the same class: GetCommand casts the
 * connection to SqlConnection, so it must come from GetConnection. GetTables and GetViews turn the
 * schema listings into sorted (schema, name) pairs for the picker.
 */
using System;
using System.Windows.Forms;
using SOLVEREX.Libraries.GenXConnectors;
using SOLVEREX.Libraries.GenXConnectors.Database;
using SOLVEREX.Libraries.GenXConnectors.UI;
using System.Data.Common;
using System.Data.SqlClient;
using SQLServerConnector.UI;
using System.Threading.Tasks;
using System.Collections.Generic;
using System.Drawing;
using System.Data;

namespace SQLServerConnector
{
	public class SQLServerConnector : BaseDatabaseConnector
	{
		#region Properties
		public override bool IsProfessional
		{
			get { return false; }
		}
		public override string DisplayType
		{
			get { return "Microsoft SQL Server"; }
		}

		public override string Description
		{
			get { return "Import data stored in an SQL Server Database"; }
		}

		public override Image Icon
		{
			get { return global::SQLServerConnector.Properties.Resources.sql_server_32; }
		}

		public override int DisplayOrdinal
		{
			get {  return 11; }
		}

		public string ConnectionString
		{
			get
			{
				// Convert.ToString turns a missing or null value into an empty string, so callers
				// never get null here.
				return Convert.ToString(_connectorProperties["ConnectionString"]);
			}
			set
			{
				_connectorProperties["ConnectionString"] = value;
			}
		}
		public override async Task<BaseConnectorUI> GetPropertiesControlAsync()
		{
			return await Task.FromResult(new SQLServerDBConfig());
		}
		
		#endregion

		#region Methods
		protected override void PropertiesRestored()
		{
			base.PropertiesRestored();
		}
		protected override void InitializeExtraProperties()
		{
			// Seeds the key with an empty string, so the getter has an entry to read before a
			// saved value is restored.
			_connectorProperties.Add("ConnectionString", "");
		}
		protected override DbConnection GetConnection()
		{
			return new SqlConnection(ConnectionString);
		}
		protected override DbCommand GetCommand(DbConnection cn, int? rowLimit = null)
		{
			return new SqlCommand(GetQuery(rowLimit), (SqlConnection)cn);
		}
		protected override string GenerateTableOrViewSQL(int? rowLimit = null)
		{
			// A closing bracket in the name is doubled so the whole name stays one bracketed
			// identifier. For example, a limit of 100 and the name Orders give "SELECT TOP (100) *
			// FROM [Orders]". With no limit, the TOP clause is left out and every row is read.
			return "SELECT " + (rowLimit!=null?$"TOP ({rowLimit})":"") + " * FROM [" + SelectedObjectName?.Replace("]", "]]") + "]";
		}
		protected override string GenerateCustomSQL(int? rowLimit = null)
		{
			// Wraps the user's query as a derived table so a row limit can be applied without
			// parsing it. For example, "SELECT a FROM t" with a limit of 10 becomes "SELECT TOP
			// (10) * FROM (SELECT a FROM t) AS CustomQuery".
			return "SELECT " + (rowLimit != null ? $"TOP ({rowLimit})" : "") + " * FROM (" + CustomSQL + ") AS CustomQuery";
		}
		#endregion

		#region From the original
		public override List<(string, string)> GetTables()
		{
			DataTable tb;
			var lstTables = new List<(string,string)>();

			tb = GetSchema("Tables");

			// Sorts by table name only, so tables with the same name in different schemas are not
			// ordered by schema.
			tb.DefaultView.Sort = "TABLE_NAME";

			foreach (DataRowView dr in tb.DefaultView)
			{
				string schemaName = dr["TABLE_SCHEMA"].ToString();
				string name = dr["TABLE_NAME"].ToString();

				lstTables.Add((schemaName, name));
			}

			return lstTables;
		}

		public override List<(string, string)> GetViews()
		{			
			DataTable tb;
			var lstTables = new List<(string, string)>();

			tb = GetSchema("Views");

			// Views are read the same way as tables, from the TABLE_SCHEMA and TABLE_NAME columns.
			tb.DefaultView.Sort = "TABLE_NAME";

			foreach (DataRowView dr in tb.DefaultView)
			{

				string schemaName = dr["TABLE_SCHEMA"].ToString();
				string name = dr["TABLE_NAME"].ToString();

				lstTables.Add((schemaName, name));
			}

			return lstTables;
		}
		#endregion
	}
}
