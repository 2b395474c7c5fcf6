/*
 * Abstract base for data-source connectors that keeps every setting in one name/value
 * CustomPropertyCollection, which a host can serialize and hand back later. The constructor
 * creates the collection, seeds a display-name entry and calls the subclass's
 * InitializeProperties. ReloadProperties later swaps in a deserialized collection and then calls
 * PropertiesRestored, so subclasses can rebuild any state derived from it. GetConnectorTypes scans
 * the DLLs beside this assembly once and caches every public concrete IDataConnector type by full
 * name. CreateConnector uses that map to rebuild a connector from a type name and a saved property
 * string. Static path helpers convert source paths between absolute form and relative, tokenized
 * form around the shared ConfigurationFileLocation.
 */
using Melvevan.Libraries.VelviTia.GenericEventBus;
using SOLVEREX.Libraries.GenXConnectors.UI;
using Newtonsoft.Json;
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading.Tasks;

namespace SOLVEREX.Libraries.GenXConnectors
{
    public abstract class BaseConnector : IDataConnector, IDisposable
    {
        public delegate void SuspectedDisplayNameChangedEventHandler(string sNewName);
        public event SuspectedDisplayNameChangedEventHandler SuspectedDisplayNameChanged = null;

        /// <summary>
        /// Holds every connector setting keyed by name, and the typed properties below read and
        /// write it; ReloadProperties replaces it wholesale, so a reference taken before a reload
        /// points at the discarded collection.
        /// </summary>
        protected CustomPropertyCollection _connectorProperties = null;
        #region Inflexible Path Replacements
        /// <summary>
        /// Passed for both endpoints so PathRelativePathTo treats the configuration root and the
        /// target alike as directories.
        /// </summary>
        private const int FILE_ATTRIBUTE_DIRECTORY = 0x00000010;
        #endregion

        //use a map of Types
        #region Type Related Properties
        static Dictionary<string, Type> _connectorMap = null;
        #endregion

        /// <summary>
        /// Subclasses add their default entries here; it runs from the base constructor, before the
        /// subclass constructor body, so it must not rely on state that body sets.
        /// </summary>
        protected abstract void InitializeProperties();

        /// <summary>
        /// Explicit IDataConnector members forward to the protected overridable versions, so
        /// callers holding only the interface can trigger them.
        /// </summary>
        void IDataConnector.InitializeProperties()
        {
            this.InitializeProperties();
        }
        public BaseConnector()
        {
            this.Init();
        }
        private void Init()
        {
            this._connectorProperties = new CustomPropertyCollection();
            // Seeded before InitializeProperties; a subclass that calls Add with this key again
            // would throw, because Hashtable.Add rejects duplicate keys, so it must use the
            // indexer to change the value.
            this._connectorProperties.Add("SuspectedDisplayName", "NewDataSource");
            this.InitializeProperties();
        }
        /// <summary>
        /// Method restores the connector's properties using the Serialized string submitted
        /// </summary>
        /// <param name="sBinaryString"></param>
        /// <returns>true if successful, false otherwise</returns>
        public bool ReloadProperties(string sBinaryString)
        {

            bool b = false;
            try
            {
                // Replaces the collection built by the constructor, so defaults from
                // InitializeProperties survive only if the saved string contains them; an empty or
                // null string gives an empty collection and still counts as success.
                this._connectorProperties = new CustomPropertyCollection(sBinaryString);
                b = true;
            }
            catch
            {
                // After a deserialization failure the connector keeps an empty collection rather
                // than its constructor defaults, and false is returned.
                this._connectorProperties = new CustomPropertyCollection();
            }
            //after the properties have been restored, do any custom initial processing
            this.PropertiesRestored();
            // PropertiesRestored has already run on both paths, so subclasses rebuild their state
            // even after a failed load.
            return b;
        }

        public abstract System.Threading.Tasks.Task<BaseConnectorUI> GetPropertiesControlAsync();
        
        public IEnumerable<object[]> GetData(int? rowLimit = null)
        {
            // Announces the connection on the shared event bus before asking the subclass for
            // rows; if InternalGetData is an iterator, its work starts only when the caller
            // enumerates the result, after this message.
            EventBus.Instance.Publish<IProgressEvent>(new ProgressEvent("Connecting to Data Source......"));
            IEnumerable<object[]>   data= this.InternalGetData(rowLimit);
           
            return data;
        }

        protected abstract IEnumerable<object[]> InternalGetData(int? rowLimit);
        public abstract Task<List<ColumnDefinition>> GetColumnDefinitionsAsync();
        #region Data Helper Methods



        /// <summary>
        /// Cleans a column name to avoid spaces, parenthesis, question marks, etc.  May want to make this public in the future.
        /// </summary>
        /// <param name="baseName"></param>
        /// <returns></returns>
        protected string CleanColumnName(string baseName)
        {
            // Replacements run in order, and & becomes "and" before spaces turn into underscores;
            // for example " Sales (Q1) & Net-Rev. " becomes "Sales__Q1__and_Net_Rev_". Brackets
            // become # instead, underscores are not collapsed, different inputs such as "a.b" and
            // "a b" give the same result, and a null name throws on Trim.
            baseName = baseName.Trim();
            baseName = baseName.Replace("&", "and");
            baseName = baseName.Replace(",", "_");
            baseName = baseName.Replace(")", "_");
            baseName = baseName.Replace("(", "_");
            baseName = baseName.Replace("\\", "_");
            baseName = baseName.Replace("/", "_");
            baseName = baseName.Replace(".", "_");
            baseName = baseName.Replace(" ", "_");
            baseName = baseName.Replace("[", "#");
            baseName = baseName.Replace("]", "#");
            baseName = baseName.Replace("+", "_");
            baseName = baseName.Replace("-", "_");
            return baseName;
        }
        #endregion

        /// <summary>
        /// Runs after every ReloadProperties, whether it succeeded or not; the base version does
        /// nothing.
        /// </summary>
        protected virtual void PropertiesRestored()
        {
        }
        void IDataConnector.PropertiesRestored()
        {
            this.PropertiesRestored();
        }
        #region Path Customization Methods

        /// <summary>
        /// Only absolute file paths change, and only while ConfigurationFileLocation is set; URLs,
        /// relative paths and null come back unchanged. For example, with the location C:\Proj,
        /// C:\Proj\data\a.csv becomes .\data\a.csv, and the result then has the Documents and
        /// Desktop folder paths tokenized.
        /// </summary>
        public static string MakePathRelative(string file)
        {
            string ret = file;
            if (ConfigurationFileLocation != null)
            {

                Uri uri;
                if (Uri.TryCreate(ret, UriKind.Absolute, out uri))
                {
                    if (uri.IsFile)
                    {
                        StringBuilder sb = new StringBuilder(260);
                        string root = ConfigurationFileLocation;
                        PathRelativePathTo(sb, root, FILE_ATTRIBUTE_DIRECTORY, ret, FILE_ATTRIBUTE_DIRECTORY);
                        // Falls back to the original path so that an empty buffer never becomes
                        // the stored path.
                        if (sb.Length == 0) sb.Append(file);
                        ret = sb.ToString();
                        ret = TokenizePath(ret);
                    }
                }
            }
            return ret;
        }
        /// <summary>
        /// Win32 shlwapi call that writes into pszPath the path of pszTo relative to pszFrom, and
        /// returns false when no relative path exists, such as across drives.
        /// </summary>
        static bool PathRelativePathTo(StringBuilder pszPath, string pszFrom, int dwAttrFrom, string pszTo, int dwAttrTo)
        {
            // Managed form of the shlwapi call, which Mono lacks.
            pszPath.Clear();
            Uri from = new Uri(Path.GetFullPath(pszFrom).TrimEnd(Path.DirectorySeparatorChar) + Path.DirectorySeparatorChar), rel = from.MakeRelativeUri(new Uri(Path.GetFullPath(pszTo)));
            if (rel.IsAbsoluteUri) return false;
            string s = Uri.UnescapeDataString(rel.ToString()).Replace('/', Path.DirectorySeparatorChar);
            pszPath.Append(s.StartsWith("..") ? s : "." + Path.DirectorySeparatorChar + s);
            return true;
        }
        /// <summary>
        /// Reverses MakePathRelative: tokens are expanded first, then anything that is not an
        /// absolute URI is resolved against ConfigurationFileLocation, so .\data\a.csv under
        /// C:\Proj gives C:\Proj\data\a.csv. If resolving throws, for instance because
        /// ConfigurationFileLocation is null, the detokenized string is returned as is.
        /// </summary>
        public static string MakePathFull(string file)
        {
            string ret = file;

            ret = DeTokenizePath(ret);
            Uri uri;
            if (!Uri.TryCreate(ret, UriKind.Absolute, out uri))
            {
                try
                {
                    ret = Path.GetFullPath(Path.GetFullPath(Path.Combine(ConfigurationFileLocation, ret)));
                }
                catch (Exception)
                { }
            }
            return ret;
        }
        /// <summary>
        /// Replaces the current user's Documents folder path, then the Desktop path, with
        /// %MyDocuments% and %Desktop%, and DeTokenizePath expands them for whichever user runs it;
        /// matching is case-sensitive, and null or empty input is returned unchanged.
        /// </summary>
        public static string TokenizePath(string sPath)
        {
            string ret = sPath;
            if (!string.IsNullOrEmpty(ret))
            {
                ret = ret.Replace(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "%MyDocuments%");
                ret = ret.Replace(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "%Desktop%");
            }
            return ret;
        }
        /// <summary>
        /// Inverse of TokenizePath that expands the two tokens to the current user's folders.
        /// </summary>
        public static string DeTokenizePath(string sPath)
        {
            string ret = sPath;
            if (!string.IsNullOrEmpty(ret))
            {
                ret = ret.Replace("%MyDocuments%", Environment.GetFolderPath(Environment.SpecialFolder.Personal));
                ret = ret.Replace("%Desktop%", Environment.GetFolderPath(Environment.SpecialFolder.Desktop));
            }
            return ret;
        }

        /// <summary>
        /// Bit of a hack, but because the current application does not carry a context file, we need to punt and capture calls from a ProjectDocument (which will be the GenX case)
        /// When ConfigurationFileLocation is non-null, then we're using a ProjectDocument and can use relative paths where possible.
        /// </summary>
        [Browsable(false)]
        public static string ConfigurationFileLocation { get; set; }
        #endregion
        #region public properties

        public abstract bool IsProfessional { get; }



        /// <summary>
        /// Type of connector used
        /// </summary>
        [Category("Source")]
        [DisplayName("Connector Type")]
        public abstract string DisplayType { get; }

        /// <summary>
        /// A more detailed description of what this connector does
        /// </summary>
        [Category("Source")]
        public abstract string Description { get; }

        /// <summary>
        /// The icon used by the GenX Designer to use within the list box
        /// </summary>
        [Browsable(false)]
        public abstract Image Icon { get; }


        /// <summary>
        /// This defines the ordering of this connector within a list of connector types when the GenX Designer or Studio Application presents the list through its UI
        /// </summary>
        [Browsable(false)]
        public abstract int DisplayOrdinal { get; }

        /// <summary>
        /// Exposes the internal PropertyCollection object containing the name/value pairs for the connector instance.
        /// Generally, the name/value pairs are managed through direct properties on the implementing connector, 
        /// but others, such as the PreScript or PostScript options are managed through the internal PropCollection
        /// </summary>
        [Browsable(false)]
        public CustomPropertyCollection Properties
        {
            get { return this._connectorProperties; }
        }

        /// <summary>
        /// Provides the Fully qualified typename of the implementing type
        /// </summary>
        [Browsable(false)]
        public string TypeName
        {
            // Full name of the runtime type, which matches the keys GetConnectorTypes stores, so
            // it can be passed back to CreateConnector.
            get { return this.GetType().FullName; }
        }
        [Category("Data Import")]
        [DisplayName("Accumulate Data")]
        /// <summary>
        /// When True, the connector will keep the Graphics Import's row list and append the new rows.
        /// When False, the connector will remove all rows within the Graphics Importer, and the populate the resultant data
        /// </summary>
        public bool AccumulateData
        {
            get
            {
                // A missing entry reads as false; a stored string such as "True" is parsed by
                // Convert.ToBoolean, and an unparseable string throws.
                object o = this._connectorProperties["AccumulateData"];
                if (o == null) o = false;
                return Convert.ToBoolean(o);
            }

            set
            {
                this._connectorProperties["AccumulateData"] = value;
            }
        }

        /// <summary>
        /// Method returns all of the columns present as a result of the connector
        /// </summary>
        [Browsable(false)]
        public string ChangeListDefinition
        {
            get
            {
                // Convert.ToString turns a missing entry into an empty string rather than null.
                return Convert.ToString(this._connectorProperties["ChangeListDefinition"]);
            }
            set
            {
                this._connectorProperties["ChangeListDefinition"] = value;
            }

        }
        #endregion

        #region Connector Creation
        public static BaseConnector CreateConnector(string sTypeName, string sProperties)
        {
            BaseConnector connector = null;
            // Names are rewritten before lookup, so X.GenXToolsCommon.XToolsConnector.Foo becomes
            // X.GenXConnectors.Foo and every ".Two" is removed; a null name throws.
            sTypeName = sTypeName.Replace("GenXToolsCommon.XToolsConnector", "GenXConnectors");
            sTypeName = sTypeName.Replace(".Two", "");
            Dictionary<string, Type> map = GetConnectorTypes();
            Type connectorType;
            // An unknown name leaves connector null.
            if (map.TryGetValue(sTypeName, out connectorType))
            {
                // Needs a public parameterless constructor; construction runs
                // InitializeProperties, and ReloadProperties then replaces those defaults.
                connector = (BaseConnector)Activator.CreateInstance(connectorType);
                if (connector != null)
                {
                    if (!connector.ReloadProperties(sProperties))
                    {
                        // A connector whose saved settings fail to deserialize is dropped, so
                        // callers get null both for an unknown type and for bad settings.
                        connector = null;
                    }
                }
            }
            return connector;
        }
        /// <summary>
        /// Built once per process and cached in a static field, so DLLs copied in later are not
        /// seen. Every DLL in this assembly's folder is loaded, and each public, non-abstract type
        /// that implements an interface named IDataConnector (matched by name, ignoring case) is
        /// keyed by its full name.
        /// </summary>
        public static Dictionary<string, Type> GetConnectorTypes()
        {

            System.Collections.ArrayList typeList = new System.Collections.ArrayList();
            if (_connectorMap == null)
            {
                _connectorMap = new Dictionary<string, Type>();

                string[] entries;
                int x;
                Assembly asm;
                Type traversetype;
                string sPath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
                entries = System.IO.Directory.GetFileSystemEntries(sPath, "*.dll");
                for (x = 0; x <= entries.Length - 1; x++)
                {
                    // A load or type-resolution failure silently skips the rest of that DLL, and
                    // so does a type whose full name is already in the map, because Dictionary.Add
                    // throws on duplicates.
                    try
                    {
                        asm = Assembly.LoadFrom(entries[x]);
                        foreach (Type t in asm.GetTypes())
                        {
                            if (t.IsPublic)
                            {
                                if ((t.Attributes & TypeAttributes.Abstract) != TypeAttributes.Abstract)
                                {
                                    traversetype = t.GetInterface("IDataConnector", true);
                                    if (traversetype != null)
                                    {
                                        _connectorMap.Add(t.FullName, t);
                                    }
                                }
                            }
                        }
                    }
                    catch (Exception)
                    {
                    }
                }
            }
            return _connectorMap;
        }
        #endregion
        #region IDisposable Members
        private bool _disposedValue = false; // To detect redundant calls
        // This code added by Visual Basic to correctly implement the disposable pattern.
        protected virtual void Dispose(bool disposing)
        {
            // Only the flag is set here, because the base owns no resources; subclasses override
            // this method to release theirs.
            if (!this._disposedValue)
            {
                if (disposing)
                {
                }
            }
            this._disposedValue = true;
        }

        public void Dispose()
        {
            // Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
            Dispose(true);
        }
        #endregion
    }
}
