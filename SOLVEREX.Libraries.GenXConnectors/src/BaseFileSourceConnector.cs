/*
 * Base for connectors that read one file or URL, held as a FileSource. That source is kept in the
 * property collection as JSON, under the key the subclass names. PropertiesRestored rebuilds it
 * from that string, and the FileOrURL setter writes it back.
 */
using SOLVEREX.Libraries.GenXConnectors.UI;
using Newtonsoft.Json;
using System;
using System.ComponentModel;
using System.IO;
using Melvevan.Libraries.VelviTia.TypeInference;
using Renci.SshNet;
using System.Linq;

namespace SOLVEREX.Libraries.GenXConnectors
{
    /// <summary>
    /// The Base connector for connectors that derive data from a source file of some type (LAS, worksheet, database, etc)
    /// </summary>
    public abstract class BaseFileSourceConnector : BaseConnector, IBaseFileSourceConnector
    {
        FileSource _fileSource = null;


        protected abstract void InitializeExtraProperties();

        protected override void InitializeProperties()
        {
            // Stores an empty default; this runs from the base constructor, so
            // FileOrUrlPropertyName must not depend on subclass constructor state.
            this._connectorProperties.Add(FileOrUrlPropertyName, "");
            this.InitializeExtraProperties();
        }

        protected abstract string FileOrUrlPropertyName { get; }

        protected override void PropertiesRestored()
        {
            string json = Convert.ToString(this._connectorProperties[this.FileOrUrlPropertyName]);
            this._fileSource = BaseFileSourceConnector.Build(json);
            this.ExtraPropertiesRestored();
        }
        internal static FileSource Build(string jsonData)
        {
            FileSource fs = null;
            // Text with both braces is read as FileSource JSON; any other text is a plain path
            // such as C:\data\a.las, which MakePathFull expands and the Path setter stores again
            // in relative form.
            if (jsonData.Contains("{") && jsonData.Contains("}"))
            {//is JSON
                fs = JsonConvert.DeserializeObject<FileSource>(jsonData);
            }
            else
            {
                fs = new FileSource();
                fs.Path = MakePathFull(jsonData);
            }
            return fs;
        }
        protected abstract void ExtraPropertiesRestored();

        #region Public Properties
        [Category("Source")]
        [DisplayName("File or URL")]
        public virtual FileSource FileOrURL
        {
            get
            {
                return _fileSource;
            }
            set
            {
                _fileSource = value;
                _connectorProperties[FileOrUrlPropertyName] =
                 JsonConvert.SerializeObject(_fileSource
                 );
            }
        }



        #endregion
    }

}
