/*
 * Connects through LinqToDB to a SQLite database holding the properties, column-properties and
 * global-templates tables. The factory methods build SQLite options with the System.Data.SQLite
 * provider and wrap them in DataOptions. Each table property returns a queryable table on this
 * connection. The extension methods then fetch one row by its full primary key, returning null
 * when nothing matches, with async variants that accept a cancellation token.
 */
using LinqToDB;
using LinqToDB.Configuration;
using LinqToDB.Async;
using LinqToDB.Data;
using LinqToDB.DataProvider.SQLite;
using LinqToDB.Mapping;
using System.ComponentModel.Design;
using System.Data.Common;
using System.Linq;
using System.Security;
using System.Security.Cryptography;
using System.Data.SQLite;

namespace SOLVEREX.Libraries.GenXToolsCommon.ORM {
	public class DataContext : LinqToDB.Data.DataConnection
	{
		public DataContext() { }
		public DataContext(string configuration) : base(configuration) { }
		/// <summary>
		/// The typed options carry the plain DataOptions that the base connection needs.
		/// </summary>
		public DataContext(DataOptions<DataContext> options) : base(options.Options) { }

		public ITable<Property> Properties  { get { return this.GetTable<Property>(); } }
		public ITable<Columnproperty> Columnproperties  { get { return this.GetTable<Columnproperty>(); } }
		public ITable<Globaltemplate> Globaltemplates  { get { return this.GetTable<Globaltemplate>(); } }

		public static DataContext CreateFromFile(string dataSourceFile) {
			// A file name such as settings.db becomes the connection string
			// "DataSource=settings.db".
			return CreateFromConnection("DataSource=" + dataSourceFile);
		}

		public static DataContext CreateFromConnection(string connectionString) {
			// SQLiteProvider.System selects the System.Data.SQLite provider rather than the
			// Microsoft.Data.Sqlite one.
			var options = new DataOptions<DataContext>(new DataOptions().UseSQLite(connectionString, SQLiteProvider.System));
			return new DataContext(options);
		}
	}
	public static class ExtensionMethods {
		public static Property Find(this ITable<Property> table, string datasourcename, string property) {
			// LinqToDB translates the predicate to SQL. Because the two fields form the full key,
			// at most one row can match, and null is returned when none does.
			return table.FirstOrDefault(e => e.Datasourcename == datasourcename && e.Property1 == property);
		}

		public static System.Threading.Tasks.Task<Property> FindAsync(this ITable<Property> table, string datasourcename, string property, System.Threading.CancellationToken cancellationToken = default(System.Threading.CancellationToken)) {
			// Same lookup as Find, awaited on the database call and cancellable through the token.
			return table.FirstOrDefaultAsync(e => e.Datasourcename == datasourcename && e.Property1 == property, cancellationToken);
		}

		public static Columnproperty Find(this ITable<Columnproperty> table, string tablename, string columnname, string property) {
			// All three key parts must match, in the key's order: table, column, property.
			return table.FirstOrDefault(e => e.Tablename == tablename && e.Columnname == columnname && e.Property == property);
		}

		public static System.Threading.Tasks.Task<Columnproperty> FindAsync(this ITable<Columnproperty> table, string tablename, string columnname, string property, System.Threading.CancellationToken cancellationToken = default(System.Threading.CancellationToken)) {
			return table.FirstOrDefaultAsync(e => e.Tablename == tablename && e.Columnname == columnname && e.Property == property, cancellationToken);
		}

		public static Globaltemplate Find(this ITable<Globaltemplate> table, string uniqueId) {
			// UniqueId alone is the key, so this returns the single template or null.
			return table.FirstOrDefault(e => e.UniqueId == uniqueId);
		}

		public static System.Threading.Tasks.Task<Globaltemplate> FindAsync(this ITable<Globaltemplate> table, string uniqueId, System.Threading.CancellationToken cancellationToken = default(System.Threading.CancellationToken)) {
			return table.FirstOrDefaultAsync(e => e.UniqueId == uniqueId, cancellationToken);
		}
	}
}
