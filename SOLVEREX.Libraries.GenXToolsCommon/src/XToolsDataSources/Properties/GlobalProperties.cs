/*
 * Keeps settings as text rows in a SQLite properties table, one row per pair of data source name
 * and property name. BaseDataSourceProperties reads and upserts rows through a shared linq2db
 * DataContext, and it can drop and recreate the table on a connection of its own. GlobalProperties
 * pins the data source name to a fixed marker, so dataset-wide settings sit in the same table as
 * per-source ones. Typed accessors turn the stored text back into ints, bools and a
 * JSON-serialized FilterDefinition. Failures surface as DataSourceManagerException carrying the
 * original message, and every read and write fails that way until the table exists.
 */
using System;
using System.Linq;
using Newtonsoft.Json;
using LinqToDB;
using System.Data.SQLite;
using System.Data;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources;
using Melvevan.Libraries.VelviTia.TypeInference;
using SOLVEREX.Libraries.GenXToolsCommon.ORM;

namespace SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources.Properties
{
    public abstract class BaseDataSourceProperties
    {
        /// <summary>
        /// Every read and write in this class and its subclasses goes through this context. The
        /// caller supplies it, and this class never disposes it.
        /// </summary>
        protected readonly DataContext _ctx;
        public const string PROPS_TABLE = "__PROPERTIES";

        public BaseDataSourceProperties(DataContext ctx)
        {
            _ctx = ctx;
        }

        /// <summary>
        /// Upserts one setting. InsertOrReplace relies on the composite primary key that
        /// CreatePropertiesTable declares, so writing the same source and property twice leaves one
        /// row holding the last value.
        /// </summary>
        internal void SetDataSourceProperty(string datasourceName, string propName, string value)
            { 
            try {
                Property rowdatum = new Property();
                {
                    var withBlock = rowdatum;
                    withBlock.Datasourcename = datasourceName;
                    withBlock.Property1 = propName;
                    withBlock.Value = value;
                };

                _ctx.InsertOrReplace(rowdatum);
            }
            catch (Exception ex) {
                // Callers receive only the message text of the original failure.
                throw new DataSourceManagerException(ex.Message);
            } 
        }

        /// <summary>
        /// Returns defaultValue when no row matches or the stored value is null. A stored empty
        /// string comes back as empty, not as the default: after SetDataSourceProperty("Sales",
        /// "X", ""), a call with default "7" returns "".
        /// </summary>
        internal string GetDataSourceProperty(string datasourceName, string propName, string defaultValue = "")
        {
            try {
                var result = _ctx.Properties.FirstOrDefault(x => (x.Datasourcename == datasourceName && x.Property1 == propName));

                var value = defaultValue;

                if (result != null) value = result.Value ?? defaultValue;

                return value;
            }
            catch (Exception ex) {
                throw new DataSourceManagerException(ex.Message);
            } 
        }

        /// <summary>
        /// Drops the table, which discards every stored setting for all data sources, then
        /// recreates it empty. It opens its own connection from connectionString rather than using
        /// _ctx.
        /// </summary>
        internal static void CreatePropertiesTable(string connectionString)
        {
            try {
                string sSQL;

                using (SQLiteConnection cn = new global::System.Data.SQLite.SQLiteConnection(connectionString))
                {
                    cn.Open();

                    // Drop
                    try {
                        // A failed drop, as when the table does not yet exist, is swallowed so
                        // that creation still goes ahead.
                        using (SQLiteCommand cmd = new SQLiteCommand("DROP TABLE [" + PROPS_TABLE + "]", cn))
                            cmd.ExecuteNonQuery();
                    }
                    catch { }

                    sSQL = @"CREATE TABLE [" + PROPS_TABLE + "] ( ";
                    sSQL += " DATASOURCENAME VARCHAR(255) NOT NULL, ";
                    sSQL += " PROPERTY VARCHAR(255) NOT NULL, ";
                    sSQL += " VALUE TEXT, ";
                    sSQL += " PRIMARY KEY (DATASOURCENAME, PROPERTY) )";

                    using (SQLiteCommand cmd = new SQLiteCommand(sSQL, cn))
                    {
                        // The connection was opened above, so this only reopens it if it has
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

    public class GlobalProperties : BaseDataSourceProperties
    {
        /// <summary>
        /// Every dataset-wide setting is stored under this marker in place of a real data source
        /// name. That keeps these rows apart from per-source rows in the same table.
        /// </summary>
        private readonly string _dataSourceName;

        public GlobalProperties(DataContext ctx) : base(ctx)
        {
            _dataSourceName = "<<DataSet>>";
        }

        void SetProperty(string propertyName, string value)
        {
            try
            {
                Property rowdatum = new Property();
                {
                    var withBlock = rowdatum;
                    withBlock.Datasourcename = _dataSourceName;
                    withBlock.Property1 = propertyName;
                    withBlock.Value = value;
                };
                this._ctx.InsertOrReplace(rowdatum);
            }
            catch (Exception ex)
            {
                throw new DataSourceManagerException(ex.Message);  
            }
        }

        string GetProperty(string propertyName, string defaultValue = "")
        {
            try
            {
                var result = this._ctx.Properties.FirstOrDefault(x => (x.Datasourcename == _dataSourceName && x.Property1 == propertyName));
                var value = defaultValue;

                if (result != null)
                    value = result.Value ?? defaultValue;

                return value;
            }
            catch (Exception ex)
            {
                throw new DataSourceManagerException(ex.Message);  
            }
        }

        public int Version
        {
            // Stored as the text of the integer. A missing row reads as "0", and 0 is also the
            // fallback handed to SafeCInt.
            get { return this.GetProperty("Version", "0").SafeCInt(0); }
            set { this.SetProperty("Version", value.ToString()); }
        }

        public string DefaultConnectorType
        {
            get { return this.GetProperty("DEFAULTCONNECTORTYPE", ""); }
            set { this.SetProperty("DEFAULTCONNECTORTYPE", value); }
        }

        public string DefaultConnectorProperties
        {
            get { return this.GetProperty("DEFAULTCONNECTORPROPS", ""); }
            set { this.SetProperty("DEFAULTCONNECTORPROPS", value); }
        }

        public string Password
        {
            get { return this.GetProperty("PASSWORD", ""); }
            set { this.SetProperty("PASSWORD", value); }
        }

        public bool NoLinkedData
        {
            // bool.ToString writes "True" or "False". A missing row reads as "False", and false is
            // the fallback handed to SafeCBool.
            get { return this.GetProperty("NOLINKEDDATA", "False").SafeCBool(false); }
            set { this.SetProperty("NOLINKEDDATA", value.ToString()); }
        }

        public string ColorPalette
        {
            get { return this.GetProperty("COLORPALETTE", "SOLVEREX-Victory"); }
            set { this.SetProperty("COLORPALETTE", value); }
        } 

        public string Notes
        {
            get { return this.GetProperty("NOTES", ""); }
            set { this.SetProperty("NOTES", value); }
        } 

        public string DefaultTable
        {
            get { return this.GetProperty("DEFAULTTABLE", ""); }
            set { this.SetProperty("DEFAULTTABLE", value); }
        }  

        public string CompositeReport
        {
            get { return this.GetProperty("CompositeReport", ""); }
            set { this.SetProperty("CompositeReport", value); }
        }

        public string GlobalFilterColumnName
        {
            // The storage key is GlobalFilterAttribute, not the property name, so renaming one
            // without the other loses saved values.
            get { return this.GetProperty("GlobalFilterAttribute", ""); }
            set { this.SetProperty("GlobalFilterAttribute", value); }
        }

        /// <summary>
        /// Stored as JSON. Assigning null stores an empty string, which reads back as null, so
        /// clearing round-trips. Each get builds a new object, so changes to it are kept only once
        /// it is assigned back.
        /// </summary>
        public FilterDefinition GlobalFilterDefinition
        {
            get
            {
                string sValue = this.GetProperty("GlobalFilterDefinitionObject", "");
                if (!String.IsNullOrEmpty(sValue))
                {
                    // Text that is not valid JSON for FilterDefinition makes Json.NET throw here,
                    // and that exception is not wrapped in DataSourceManagerException.
                    return JsonConvert.DeserializeObject<FilterDefinition>(sValue);
                }

                return null;
            }
            set
            {
                string serializedValue = "";

                if (value != null)
                {
                    serializedValue = JsonConvert.SerializeObject(value);
                }

                this.SetProperty("GlobalFilterDefinitionObject", serializedValue);
            }
        }
    }
}
