/*
 * Abstract database connector that keeps its settings in the shared _connectorProperties store and
 * leaves connection, command and SQL text creation to subclasses. InitializeProperties adds the
 * three keys that the properties read, then lets the subclass add its own. GetQuery picks the SQL
 * generator from ImportType. Schema reading, row streaming and metadata lookups each open a fresh
 * connection from GetConnection and dispose it when done, so no connection state is shared between
 * calls.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;
using System.Threading.Tasks;
namespace SOLVEREX.Libraries.GenXConnectors.Database
{
    public abstract class BaseDatabaseConnector : BaseConnector
    {

        protected BaseDatabaseConnector()
        {
        }
        public enum ImportTypeEnum
        {
            TablesOrViews,
            SQL

        }
        #region Abstract Region
        protected abstract void InitializeExtraProperties();
        protected abstract DbConnection GetConnection();
        protected abstract DbCommand GetCommand(DbConnection cn, int? rowLimit = null);

        protected abstract string GenerateTableOrViewSQL(int? rowLimit = null);
        protected abstract string GenerateCustomSQL(int? rowLimit = null);
        #endregion

        #region Proeprties
        public string SelectedObjectName
        {
            get { return Convert.ToString(_connectorProperties["SelectedObjectName"]); }
            set { _connectorProperties["SelectedObjectName"] = value; }
        }
        public string CustomSQL
        {
            get { return Convert.ToString(_connectorProperties["CustomSQL"]); }
            set { _connectorProperties["CustomSQL"] = value; }
        }
        public ImportTypeEnum ImportType
        {
            // The value is read back by converting it to a string and parsing it by name, so
            // either the stored enum or a string such as "SQL" works; an empty or unknown name
            // makes Enum.Parse throw.
            get { return (ImportTypeEnum)Enum.Parse(typeof(ImportTypeEnum), Convert.ToString(_connectorProperties["ImportType"])); }
            set { _connectorProperties["ImportType"] = value; }
        }
		#endregion
		
		#region Column Definition
		public override Task<List<ColumnDefinition>> GetColumnDefinitionsAsync()
        {
            using (var cn = GetConnection())
            {
                cn.Open();
                using (var cm = GetCommand(cn))
                {
                    // SchemaOnly returns column metadata without any rows, so the loaded DataTable
                    // has columns but no rows, and Columns2Definitions only reads those columns.
                    using (var reader = cm.ExecuteReader(CommandBehavior.SchemaOnly))
                    {
                        var dt = new DataTable();
                        dt.Load(reader);
                        return Task.FromResult(Columns2Definitions(dt));
                    }
                }
            }
        }
		#endregion
		
        /// <summary>
        /// Because this is an iterator, the connection opens only when enumeration starts and stays
        /// open until the caller finishes or disposes the enumerator. rowLimit only reaches
        /// GetCommand, and the loop itself never counts rows.
        /// </summary>
        protected override IEnumerable<object[]> InternalGetData(int? rowLimit)
        {
            using (DbConnection cn = GetConnection())
            {
                cn.Open();
                using (DbCommand cm = GetCommand(cn, rowLimit))
                {
                    using (var reader = cm.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            // Each row gets a new array, so rows the caller keeps are not
                            // overwritten by later reads.
                            var vals = new object[reader.FieldCount];
                            reader.GetValues(vals);
                            yield return (vals);
                        }
                    }
                }
            }
        }

        protected override void InitializeProperties()
        {
            _connectorProperties.Add("CustomSQL", "");
            _connectorProperties.Add("SelectedObjectName", "");
            // Stored as the enum value, which the ImportType getter turns into a string and parses
            // back.
            _connectorProperties.Add("ImportType", ImportTypeEnum.TablesOrViews);

            // Runs after the base keys are added, so subclass setup can rely on them being
            // present.
            InitializeExtraProperties();


        }


        #region Query Region
        protected string GetQuery(int? rowLimit = null)
        {
            switch (ImportType)
            {
                case ImportTypeEnum.TablesOrViews:
                    return GenerateTableOrViewSQL(rowLimit);
                case ImportTypeEnum.SQL:
                // Any value other than TablesOrViews, including SQL, falls through to the custom
                // SQL generator.
                default:
                    return GenerateCustomSQL(rowLimit);
            }
        }

        #endregion

		#region Metadata Region 
		public abstract List<(string TableName, string TableType)> GetTables();
        public abstract List<(string TableName, string TableType)> GetViews();
		public virtual  List<string> GetOwners()
        {
            var ret = GetSchema("Tables");
            // This needs the returned schema table to have a TABLE_SCHEMA column; Distinct removes
            // repeated owners and keeps them in the order they first appear.
            List<string> owners = ret.DefaultView.Cast<DataRowView>().Select(x => x["TABLE_SCHEMA"].ToString()).Distinct().ToList<string>();
            return owners;

        }
		#endregion

		#region Helper Region
		public static List<ColumnDefinition> Columns2Definitions(DataTable dt)
        {
            // A null table gives an empty list instead of throwing.
            if (dt is null)
                return new List<ColumnDefinition>();
            return dt.Columns.Cast<DataColumn>().Select(c => new ColumnDefinition {
                Caption = c.Caption,
                ColumnName = c.ColumnName,
                DataType = c.DataType,
                AllowNUlls = c.AllowDBNull }).ToList();
        }
        protected DataTable GetSchema(string sCollectionName)
        {
            // Null restrictions ask for the whole collection without filtering.
            return GetSchema(sCollectionName, null);
        }
        protected DataTable GetSchema(string sCollectionName, string[] asRestrictions)
        {
            DataTable dt = null;
            using (var cn = GetConnection())
            {
                cn.Open();
                // The DataTable is filled before the connection is disposed, so it can still be
                // used after the connection closes.
                dt = cn.GetSchema(sCollectionName, asRestrictions);
            }
            return dt;
        }
		#endregion

	}
}
