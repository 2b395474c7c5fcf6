/*
 * Holds one display preset as a plain object that can be written to and read from JSON. The bitmap
 * is skipped by JSON and carried instead through ScreenShotString, whose getter encodes it as
 * base64 JPEG text at quality 80 within 128 by 128, and whose setter decodes such text back into
 * ScreenShot.
 */
using System;
using Newtonsoft.Json;

namespace SOLVEREX.Libraries.GenXToolsCommon.XToolsTemplates
{
    public class cTemplate
    {
        public string UniqueId { get; set; }
        public string GroupName { get; set; }
        public string TemplateName { get; set; }
        public string ShortDescription { get; set; }
        public string LongDescription { get; set; }
        public string DataSourceName { get; set; }
        [JsonIgnore]
        public System.Drawing.Bitmap ScreenShot { get; set; }
        public string ScreenShotString
        {
            get
            {
                return global::SOLVEREX.Libraries.GenXToolsCommon.XToolsTemplates.TemplateManagerBase.ImageToJPEGString(ScreenShot, 80, new System.Drawing.Size(128, 128));
            }
            set
            {
                this.ScreenShot = (System.Drawing.Bitmap)global::SOLVEREX.Libraries.GenXToolsCommon.XToolsTemplates.TemplateManagerBase.StringToImage(value);
            }
        }
        public object UserData { get; set; }
        public string CreatedBy { get; set; }
        public DateTime? CreationDate { get; set; }
        public string ModifiedBy { get; set; }
        public DateTime? ModificationDate { get; set; }
        public string XMLTemplateDefinition { get; set; }
        /// <summary>
        /// Starts as an empty string rather than null.
        /// </summary>
        public string PluginId { get; set; } = "";
    }
}
