using Melvevan.Libraries.VelviTia.Extensions;
using Newtonsoft.Json;
using Newtonsoft.Json.Serialization;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Xml.Linq;

namespace Melvevan.Libraries.VelviTia.CustomSettings
{
    /// <summary>
    /// Emulation of a .NET ApplicationSettingsBase-esque object that stores its settings as JSON on disk.
    /// 
    /// Operating Concepts:
    /// 
    /// You inherit this object to create a strongly typed custom settings object, and implement properties in that derived class that you want
    /// to have available as settings.  If it has a get/set the property will be serialized, and if it has a private set; it can be set but will
    /// not be stored.
    /// 
    /// Call Load to create an instance of your derived type from its settings file, and Save to write it back.
    /// </summary>
    public abstract class JSONApplicationSettingsBase
    {
        private string               _applicationName;
        
        private bool                 _perUser;

        private string               _settingsFile;

        #region External API

        /// <summary>
        /// Saves the current object settings to disk. This function is based on the way .NET ApplicationSettingsBase behaves.
        /// Pass a string to specify a different settings file to store your settings in.
        /// </summary>
        /// <param name="settingsFile"></param>
        public void Save(string settingsFile = null)
        {
            InternalSave(this, settingsFile);
        }

        public string CurrentSettingsFile => _settingsFile;
        
        public static string GetUserSettingsFile(string applicationName = null)
        {
            applicationName = applicationName ?? DefaultApplicationName;
            return GetSettingsFile(true, applicationName);
        }

        public static string GetCommonSettingsFile(string applicationName = null)
        {
            applicationName = applicationName ?? DefaultApplicationName;
            return GetSettingsFile(false, applicationName);
        }

        #endregion

        
        #region Default Environment Settings

        /// <summary>
        /// This function will retrieve the location of where the application settings will be stored.
        /// Then if you call Save or InternalSave without specifying a location, it'll use this value.
        /// </summary>
        /// <param name="perUser"></param>
        /// <param name="applicationName"></param>
        /// <returns></returns>
        private static string GetSettingsFile(bool perUser, string applicationName)
        {
            string settingsFile = "";
            
            if( perUser )
            {
                settingsFile = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
                settingsFile = Path.Combine( settingsFile, DefaultCompanyName);
                settingsFile = Path.Combine( settingsFile, applicationName );
                settingsFile = Path.Combine(settingsFile, "user.config");
            }
            else
            {
                settingsFile = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData);
                settingsFile = Path.Combine( settingsFile, DefaultCompanyName);
                settingsFile = Path.Combine( settingsFile, applicationName );
                settingsFile = Path.Combine( settingsFile, applicationName + ".config");
            }

            return settingsFile;
        }

        /// <summary>
        /// Returns the assembly product value.  This is used by .NET to make pathnames in its configuration.
        /// </summary>
        private static string DefaultApplicationName
        {
            get 
            {
                string applicationName = ((AssemblyProductAttribute)Attribute.GetCustomAttribute(Assembly.GetEntryAssembly(), typeof(AssemblyProductAttribute), false)).Product;
                return applicationName;
            }
        }

        /// <summary>
        /// Returns the assembly company value.  This is used by .NET to make pathnames in its configuration.
        /// </summary>
        private static string DefaultCompanyName
        {
            get 
            { 
                string CompanyName = ((AssemblyCompanyAttribute)Attribute.GetCustomAttribute(Assembly.GetCallingAssembly(), typeof(AssemblyCompanyAttribute), false))?.Company ?? "";
                return CompanyName;
            }
        }

        #endregion
        


        /// <summary>
        /// This is the primary function that loads instances of your derived types of JSONApplicationSettingsBase from your settings store.
        /// 
        /// By simply passing in your type, as well as optional location settings, this function will load all application properties
        /// that you have declared in your derived type.  Settings files in the legacy XML format are read as well.
        /// 
        /// This method will also record the application name, scope and settings file on the object so that Save knows where to
        /// store the settings back to.
        /// </summary>
        /// <param name="applicationName">If you pass in a value for this parameter, this function will use it as a moniker to to find the settings file</param>
        /// <param name="settingsFile">If you pass in a value for this parameter, this function will use it as a literal file path to look for its local storage file.</param>
        public static T Load<T>(string applicationName = null, bool perUser = true, string settingsFile = null)
            where T : JSONApplicationSettingsBase
        {
            T returnValue;
            
            returnValue = default(T);

            applicationName = applicationName ?? DefaultApplicationName;

            settingsFile = settingsFile ?? GetSettingsFile(perUser, applicationName);

            if ( File.Exists(settingsFile) )
            {
                string inputData = File.ReadAllText(settingsFile);

                if( inputData.StartsWith("<?xml"))
                {
                    returnValue = Activator.CreateInstance<T>();

                    XDocument doc = XDocument.Parse(inputData);

                    var docElements = doc.Element("DocumentElement").Elements("Settings");

                    foreach( var element in docElements )
                    {
                        var propName = element.Element("Name").Value;
                        var propValue = element.Element("SerializedValue").Value;

                        returnValue.SetProperty(propName, propValue, true);
                    }
                }
                else
                {
                    returnValue = JsonConvert.DeserializeObject<T>(inputData) ?? Activator.CreateInstance<T>();
                }
            }
            else
            {
                returnValue = Activator.CreateInstance<T>();
            }

            returnValue._applicationName     = applicationName;
            returnValue._perUser             = perUser;
            returnValue._settingsFile        = settingsFile;

            return returnValue;
        }

        /// <summary>
        /// This routine is a special function storer that serializes JSON to a settings file strictly using the .NET environment 
        /// configuered values.  This way you can call a JSONApplicationSettings.Save() from within a derived class of 
        /// JSONApplicationSettings and control where your emulated ApplicationSettingsBase objects are saved.
        /// </summary>
        /// <param name="settingsObject"></param>
        /// <param name="settingsFile"></param>
        private static void InternalSave(JSONApplicationSettingsBase settingsObject, string settingsFile = null)
        {
            settingsFile = settingsFile ?? settingsObject._settingsFile;
            
            if( settingsFile != null )
            {
                Directory.CreateDirectory(Path.GetDirectoryName(settingsFile));

                JsonSerializerSettings serializerSettings = new JsonSerializerSettings
                {
                    ContractResolver = new WritablePropertiesOnlyResolver(),
                    Formatting = Newtonsoft.Json.Formatting.Indented,

                };

                string outputData = JsonConvert.SerializeObject(settingsObject, serializerSettings);
                
                if (File.Exists(settingsFile)) File.Delete(settingsFile);

                File.WriteAllText(settingsFile, outputData, Encoding.UTF8 );
            }
        }
    }

    /// <summary>
    /// Class WritablePropertiesOnlyResolver represents a Resolver object employed during JSON serialization and deserialzation to mimic the behavior
    /// of .NET ApplicationSettingsBase. Any items that do not have setters are not deserialized
    /// from the JSON store, and are not re-saved back into the serializable storage store.
    /// </summary>
    class WritablePropertiesOnlyResolver : DefaultContractResolver
    {
        protected override IList<JsonProperty> CreateProperties(Type type, MemberSerialization memberSerialization)
        {
            IList<JsonProperty> props = base.CreateProperties(type, memberSerialization);
            return props.Where(p => p.Writable).ToList();
        }
    }
}
