/*
 * Reads and writes display presets in the global templates table, turning rows into cTemplate
 * objects and back. Every operation opens a fresh linq2db DataContext from the stored connection
 * string. Saving goes through the frmNewFav dialog, which is filled from an existing preset or
 * from the plot title and checks group and name uniqueness through a callback before the row is
 * inserted or overwritten. The static image routines store screenshots as base64 JPEG text and
 * also read an older BinaryFormatter form that is limited to Bitmap. Listeners on TemplatesChanged
 * hear about saves, imports, updates and data source renames.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.Text;
using System.Windows.Forms;
using SOLVEREX.Libraries.GenXToolsCommon.ORM;
using LinqToDB;

namespace SOLVEREX.Libraries.GenXToolsCommon.XToolsTemplates
{
    public class TemplateManagerBase
    {
        /// <summary>
        /// Used to open a new DataContext in every method; no connection is held between calls.
        /// </summary>
        private readonly string _connectionString;

        public delegate void TemplatesChangedEventHandler();

        /// <summary>
        /// Raised with no arguments, so handlers must reload through Templates or GetTemplate to
        /// see what changed.
        /// </summary>
        public event TemplatesChangedEventHandler TemplatesChanged;

        public const string AUTOSAVE = "<<AutoSave>>";

        public TemplateManagerBase(string connectionString)
        {
            _connectionString = connectionString;
        }

        /// <summary>
        /// Loads every row in one pass and decodes each screenshot, so an unreadable image string
        /// shows an error box for that row and leaves its ScreenShot null. Unlike
        /// ConfigureTemplateFromRow, UserData here comes from the row's own UserData column, not
        /// the row object.
        /// </summary>
        public List<cTemplate> Templates()
        {
            List<cTemplate> templates = new List<cTemplate>();
            cTemplate template;

            using (DataContext ctx = DataContext.CreateFromConnection(_connectionString))
            {
                foreach (var row in ctx.Globaltemplates)
                {
                    template = new cTemplate();
                    template.CreatedBy = row.CreatedBy;
                    template.CreationDate = row.CreationDate;
                    template.DataSourceName = row.DataSourceName;
                    template.UniqueId = row.UniqueId;
                    template.GroupName = row.GroupName;
                    template.LongDescription = row.LongDescription;
                    template.ModificationDate = row.ModificationDate;
                    template.ModifiedBy = row.ModifiedBy;
                    template.PluginId = row.PluginId;
                    template.ScreenShot = (System.Drawing.Bitmap)StringToImage(row.ScreenShot);
                    template.ShortDescription = row.ShortDescription;
                    template.TemplateName = row.TemplateName;
                    template.UserData = row.UserData;
                    template.XMLTemplateDefinition = row.XMLTemplateDefinition;
                    
                    templates.Add(template);
                }
            }
            return templates;
        }
        /// <summary>
        /// Returns each distinct group name once, in the order the rows come back; a null group
        /// name is kept as one entry too.
        /// </summary>
        public ArrayList GetGroupsList()
        {
            ArrayList groups = new ArrayList();

            foreach(var t in this.Templates())
            {
                if (!groups.Contains(t.GroupName)) groups.Add(t.GroupName);
            }
            return groups;
        }

        /// <summary>
        /// Backs the dialog's uniqueness check and returns true when no other row has the same
        /// group and name. When an existing preset is being overwritten, its own id is left out of
        /// the search, so keeping its current name passes. When a new copy is forced, or there is
        /// no existing preset, no stored id is excluded in practice, because ids made by
        /// MakeTemplateId always hold a GUID in braces.
        /// </summary>
        private bool TemplateIsUnique(cTemplate oExistingTemplate, string sGroup, string sTemplateName, bool bForceNew)
        {
            string sUniqueId = "";

            if (!bForceNew && oExistingTemplate != null) sUniqueId = oExistingTemplate.UniqueId;
            using (DataContext ctx = DataContext.CreateFromConnection(_connectionString))
            {
                var query = ctx.Globaltemplates.Where(x => x.GroupName == sGroup && x.TemplateName == sTemplateName && x.UniqueId != sUniqueId);
                bool exists = query.Any();
                return !exists;
            }            
        }

        /// <summary>
        /// Shows the save dialog and writes one row only on OK, then returns the preset rebuilt
        /// from that row. On cancel it returns oExistingTemplate unchanged (null for a first save)
        /// and leaves sPlotTitle alone. sPlotTitle is both the default name offered for a new
        /// preset and, after OK, the name the user chose.
        /// </summary>
        public cTemplate SaveTemplate(string sDataSource, ref string sPlotTitle, cTemplate oExistingTemplate, string sPluginId, System.Drawing.Image imgScreenshot, string sXMLTemplateDefinition)
        {
            Globaltemplate row = null;
            cTemplate template = oExistingTemplate;

            // Use the new dialog...
            using (frmNewFav dlg = new frmNewFav())
            {
                if (oExistingTemplate != null)
                {
                    // Populate the dialog with info about the existing favorite...
                    dlg.FavoriteGroupName = oExistingTemplate.GroupName;
                    dlg.FavoriteName = oExistingTemplate.TemplateName;
                    dlg.ShortDescription = oExistingTemplate.ShortDescription;
                    dlg.LongDescription = oExistingTemplate.LongDescription;
                    // Only an existing preset can be saved as a separate copy.
                    dlg.AllowForceNew = true;
                }
                else
                {
                    // We have no extant favorite... start with the plot title...
                    dlg.FavoriteGroupName = "Default";
                    dlg.FavoriteName = sPlotTitle;
                    dlg.ShortDescription = "";
                    dlg.LongDescription = "";
                    dlg.AllowForceNew = false;

                }

                // Give it the list of groups to choose from...
                dlg.FavoriteGroups = this.GetGroupsList();

                dlg.CurrentName = sPlotTitle;

                // The lambda captures oExistingTemplate so the dialog can recheck uniqueness for
                // whatever group, name and force-new choice the user makes.
                dlg.TemplateNameAndGroupIsUnique = (string sGroup, string sTemplateName, bool bForceNew) => TemplateIsUnique(oExistingTemplate, sGroup, sTemplateName, bForceNew);

                // Got the delegate for the name and group uniqueness test...

                // Show it...
                using (DataContext ctx = DataContext.CreateFromConnection(_connectionString))
                {
                    // The DataContext is already open while the dialog is shown and is closed when
                    // the block ends, whether or not the user saves.
                    if (dlg.ShowDialog() == DialogResult.OK)
                    {
                        // The user did indeed want to save...

                        // Load the favorite info row...
                        if (!(dlg.ForceNewTemplate))
                        {
                            // Normally we find an existing template row, and just overwrite it...
                            if (oExistingTemplate != null)
                            {
                                // We have a unique id, so find the corresponding row...
                                row = ctx.Globaltemplates.SingleOrDefault(x => x.UniqueId == oExistingTemplate.UniqueId);
                            }
                        }

                        // Null here covers three cases: there is no existing preset, a new copy is
                        // forced, or the existing preset's id no longer has a row. All three
                        // create a fresh row with a new id and creation stamp.
                        if (row == null)
                        {
                            // We really want a brand new row...
                            row = new Globaltemplate();
                            row.UniqueId = MakeTemplateId();
                            row.CreatedBy = Environment.UserName;
                            row.CreationDate = DateTime.Now;
                        }


                        // Save the group name and favorite name...
                        row.PluginId = sPluginId;
                        row.GroupName = dlg.FavoriteGroupName;
                        row.TemplateName = dlg.FavoriteName;
                        row.ShortDescription = dlg.ShortDescription;
                        row.LongDescription = dlg.LongDescription;

                        // Shrink it a little, then store it as a string...                
                        row.ScreenShot = ImageToJPEGString(imgScreenshot, 80, new System.Drawing.Size(64, 64));
                        row.DataSourceName = sDataSource;
                        row.ModifiedBy = Environment.UserName;
                        row.ModificationDate = DateTime.Now;
                        row.XMLTemplateDefinition = sXMLTemplateDefinition;
                        // The report-mapping columns are cleared on every save, so overwriting a
                        // preset drops any report file and mapped object it had.
                        row.XpressReportFile = null;
                        row.XpressMappedObject = null;
                                               
                        // Passed back to the caller so its title follows the name chosen in the
                        // dialog.
                        sPlotTitle = dlg.FavoriteName;

                        // linq2db InsertOrReplace inserts the row or replaces the one with the
                        // same primary key, so one call serves both new and overwritten presets.
                        ctx.InsertOrReplace(row);

                        // The stored screenshot text is decoded again here, so the returned preset
                        // holds the stored JPEG copy (at most 64 by 64), not imgScreenshot itself.
                        template = this.ConfigureTemplateFromRow(row);

                        // Let the world know that we have new templates...
                        if (this.TemplatesChanged != null) this.TemplatesChanged();

                    }
                }
            }
            return template;
        }

        /// <summary>
        /// Always adds a new row under a fresh id, so importing the same preset twice gives two
        /// rows with the same group and name. The creation and modification fields are copied as
        /// given. The screenshot comes through ScreenShotString, so it is stored as JPEG at most
        /// 128 by 128, and UserData is not stored.
        /// </summary>
        public void ImportTemplate(cTemplate template)
        {
            using (DataContext ctx = DataContext.CreateFromConnection(_connectionString))
            {
                Globaltemplate row = new Globaltemplate();
                row.UniqueId = MakeTemplateId();
                row.GroupName = template.GroupName;
                row.TemplateName = template.TemplateName;
                row.CreatedBy = template.CreatedBy;
                row.CreationDate = template.CreationDate;
                row.PluginId = template.PluginId;
                row.ShortDescription = template.ShortDescription;
                row.LongDescription = template.LongDescription;
                row.ScreenShot = template.ScreenShotString;
                row.DataSourceName = template.DataSourceName;
                row.ModifiedBy = template.ModifiedBy;
                row.ModificationDate = template.ModificationDate;
                row.XMLTemplateDefinition = template.XMLTemplateDefinition;
                ctx.InsertOrReplace(row);                
            }
            if (this.TemplatesChanged != null) this.TemplatesChanged();
        }
        /// <summary>
        /// Wraps a new GUID in braces; GetTemplateRow relies on that leading brace to tell ids from
        /// names.
        /// </summary>
        private string MakeTemplateId()
        {
            return "{" + Guid.NewGuid().ToString() + "}";
        }

        /// <summary>
        /// identifies a [__TEMPLATES] row based on ID or name
        /// </summary>
        private Globaltemplate GetTemplateRow(string sId)
        {
            // An id match uses SingleOrDefault, which throws if two rows share the id. A name
            // match takes the first row with that name in any group, so same-named presets in
            // different groups are not told apart. A null sId throws at StartsWith.
            Globaltemplate row = null;

            // At this point sId is either the unique id (for XTools >= 2007.08.21) or the template name (< 2007.08.21)
            using (DataContext ctx = DataContext.CreateFromConnection(_connectionString))
            {
                if (sId.StartsWith("{"))
                {
                    row = ctx.Globaltemplates.SingleOrDefault(x => x.UniqueId == sId);
                }
                else
                {
                    // Okay... assume that it was really the template name...
                    row = ctx.Globaltemplates.FirstOrDefault(x => x.TemplateName == sId);
                }

            }

            // Give back whatever happened...
            return row;
        }

        /// <summary>
        /// Returns null when nothing matches sId, otherwise a preset whose UserData is the loaded
        /// row object.
        /// </summary>
        public cTemplate GetTemplate(string sId)
        {
            Globaltemplate row = this.GetTemplateRow(sId);

            if (row == null) return null;
            else return ConfigureTemplateFromRow(row);
        }

        /// <summary>
        /// A null row yields an empty cTemplate rather than null. Null descriptions and screenshot
        /// text are replaced with empty strings on the row itself before copying, so the row kept
        /// in UserData carries those empty values too.
        /// </summary>
        private cTemplate ConfigureTemplateFromRow(Globaltemplate drTemplate)
        {
            cTemplate template = new cTemplate();

            if (drTemplate != null)
            {
                template.UniqueId = drTemplate.UniqueId;
                template.GroupName = drTemplate.GroupName;
                template.TemplateName = drTemplate.TemplateName;
                drTemplate.ShortDescription = drTemplate.ShortDescription ?? "";
                drTemplate.LongDescription = drTemplate.LongDescription ?? "";
                template.ShortDescription = drTemplate.ShortDescription;
                template.LongDescription = drTemplate.LongDescription;
                template.DataSourceName = drTemplate.DataSourceName;
                drTemplate.ScreenShot = drTemplate.ScreenShot ?? "";
                template.CreatedBy = drTemplate.CreatedBy;
                template.CreationDate = drTemplate.CreationDate;
                template.ModifiedBy = drTemplate.ModifiedBy;
                template.ModificationDate = drTemplate.ModificationDate;
                // Empty text decodes to a null image without an error box.
                template.ScreenShot = (System.Drawing.Bitmap)StringToImage(drTemplate.ScreenShot);
                template.UserData = drTemplate;
                template.XMLTemplateDefinition = drTemplate.XMLTemplateDefinition;
                template.PluginId = drTemplate.PluginId;
            }
            return template;
        }

        /// <summary>
        /// Removes every row with the preset's id and does not raise TemplatesChanged.
        /// </summary>
        public void DeleteTemplate(cTemplate oTemplate)
        {
            using (DataContext ctx = DataContext.CreateFromConnection(_connectionString))
            {
                ctx.Globaltemplates.Where(x => x.UniqueId == oTemplate.UniqueId).Delete();
            }
        }

        /// <summary>
        /// Works only on an in-memory DataRow: it marks the row deleted in its DataTable and writes
        /// nothing to the template store; a null row is ignored.
        /// </summary>
        public void DeleteTemplate(DataRow dr)
        {
            if (dr != null) dr.Delete();

        }

        /// <summary>
        /// Passes the current name as the old name; the update below matches by UniqueId only.
        /// </summary>
        public void UpdateTemplate(cTemplate oTemplate)
        {
            this.UpdateTemplate(oTemplate.TemplateName, oTemplate);
        }

        /// <summary>
        /// Rewrites the editable text fields of the row with the preset's UniqueId and stamps the
        /// current user and time. Screenshot, plugin id and creation fields are left as stored. If
        /// no row has that id nothing changes, but TemplatesChanged is still raised.
        /// </summary>
        public void UpdateTemplate(string sOldName, cTemplate oTemplate)
        {
            using (DataContext ctx = DataContext.CreateFromConnection(_connectionString))
            {
                ctx.Globaltemplates.Where(x => x.UniqueId == oTemplate.UniqueId)
                    .Set(x => x.GroupName, oTemplate.GroupName)
                    .Set(x => x.TemplateName, oTemplate.TemplateName)
                    .Set(x => x.DataSourceName, oTemplate.DataSourceName)
                    .Set(x => x.ShortDescription, oTemplate.ShortDescription)
                    .Set(x => x.LongDescription, oTemplate.LongDescription)
                    .Set(x => x.XMLTemplateDefinition, oTemplate.XMLTemplateDefinition)
                    .Set(x => x.ModifiedBy, Environment.UserName)
                    .Set(x => x.ModificationDate, DateTime.Now)
                    .Update();
            }
            // Let the world know that we have changed templates...
            if (this.TemplatesChanged != null) this.TemplatesChanged();
        }

        /// <summary>
        /// Moves every preset bound to the old data source name to the new one in one update
        /// statement; being virtual, a derived manager can override the rename.
        /// </summary>
        public virtual void UpdateDataSourceName(string sOldDataSourceName, string sNewDataSourceName)
        {
            using (DataContext ctx = DataContext.CreateFromConnection(_connectionString))
            {
                ctx.Globaltemplates.Where(x => x.DataSourceName == sOldDataSourceName)
                    .Set(x => x.DataSourceName, sNewDataSourceName)
                    .Update();
            }
            // Let the world know that we have changed templates...
            if (this.TemplatesChanged != null) this.TemplatesChanged();
        }
        /// <summary>
        /// Fills a DBNull cell in the named column with oDefault and does nothing when the table
        /// lacks that column.
        /// </summary>
        private void FixColumn(DataTable dt, DataRow dr, string sName, object oDefault)
        {
            if (dt.Columns.Contains(sName))
            {
                if (dr[sName] is System.DBNull) dr[sName] = oDefault;
            }
        }

        #region "Image To JPEG string routines"

        /// <summary>
        /// Encodes an image as base64 JPEG text for storage. A quality outside 0 to 100 becomes 80,
        /// so 150 is stored at 80. When szMax is given, an image wider or taller than it is redrawn
        /// at exactly that size without keeping its aspect: a 200 by 100 screenshot with a 64 by 64
        /// limit becomes 64 by 64, while a 50 by 40 one is kept. Any failure, including a null
        /// image, shows the message in an error box and returns an empty string instead of
        /// throwing.
        /// </summary>
        public static string ImageToJPEGString(System.Drawing.Image oImage, int iQuality, System.Drawing.Size? szMax)
        {
            string sRetVal = null;
            try
            {
                if (iQuality < 0 || iQuality > 100)
                    iQuality = 80;
                if (szMax != null)
                {
                    if ((oImage.Width > ((System.Drawing.Size)(szMax)).Width) || (oImage.Height > ((System.Drawing.Size)(szMax)).Height))
                    {
                        oImage = oImage.GetThumbnailImage(((System.Drawing.Size)(szMax)).Width, ((System.Drawing.Size)(szMax)).Height, null, new IntPtr());
                    }
                }

                using (MemoryStream ms = new MemoryStream())
                {
                    System.Drawing.Imaging.EncoderParameters EncoderParams = new System.Drawing.Imaging.EncoderParameters(2);
                    EncoderParams.Param[0] = new System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.Quality, Convert.ToInt64(iQuality));
                    // Asks the JPEG encoder for 32-bit colour depth alongside the quality setting.
                    EncoderParams.Param[1] = new System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.ColorDepth, Convert.ToInt64(32));
                    // Save to a JPEG stream
                    System.Drawing.Imaging.ImageCodecInfo ici = GetEncoderInfo("image/jpeg");
                    oImage.Save(ms, ici, EncoderParams);
                    ms.Position = 0;
                    sRetVal = Convert.ToBase64String(ms.ToArray());
                }
            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                sRetVal = string.Empty;
            }
            return sRetVal;
        }

        /// <summary>
        /// Searches the installed GDI+ encoders for an exact MIME type match and returns null when
        /// none matches.
        /// </summary>
        private static System.Drawing.Imaging.ImageCodecInfo GetEncoderInfo(string mimeType)
        {
            System.Drawing.Imaging.ImageCodecInfo[] Encoders = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders();

            for (int j = 0, loopTo = Encoders.Length - 1; j <= loopTo; j++)
            {
                if ((Encoders[j].MimeType ?? "") == (mimeType ?? ""))
                {
                    return Encoders[j];
                }
            }
            return null;
        }

        /// <summary>
        /// Decodes text made by ImageToJPEGString back into an image; null or empty input returns
        /// null without a message. Text that is not valid base64, or bytes that neither reader can
        /// handle, show an error box and return null.
        /// </summary>
        public static System.Drawing.Image StringToImage(string sBinString)
        {
            Image oRetVal = null;
            MemoryStream ms = null;

            try
            {
                if (!string.IsNullOrEmpty(sBinString))
                {
                    ms = new MemoryStream(Convert.FromBase64String(sBinString));
                    try
                    {
                        // Try the new way first...
                        oRetVal = Image.FromStream(ms);
                    }
                    catch (Exception)
                    {
                        // Try the old way second...
                        System.Runtime.Serialization.Formatters.Binary.BinaryFormatter oFormatter = new System.Runtime.Serialization.Formatters.Binary.BinaryFormatter();
                        // The binder lets only System.Drawing.Bitmap through, so data naming any
                        // other type fails and ends in the error box below.
                        oFormatter.Binder = new BitmapOnlyBinder();
                        ms.Position = 0;
                        oRetVal = (System.Drawing.Bitmap)oFormatter.Deserialize(ms);
                    }
                }
            }
            catch (Exception e)
            {                
                MessageBox.Show(e.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            finally
            {
                // An image read from the stream needs it to stay open...
                if (ms != null && oRetVal == null) ms.Close();
            }
            return oRetVal;
        }

        /// <summary>
        /// Resolves only the Bitmap type name, whatever assembly name comes with it, and throws for
        /// every other type named in the serialized data.
        /// </summary>
        private sealed class BitmapOnlyBinder : SerializationBinder
        {
            public override Type BindToType(string assemblyName, string typeName)
            {
                if (typeName == typeof(System.Drawing.Bitmap).FullName) return typeof(System.Drawing.Bitmap);
                throw new SerializationException("Unexpected type in image data: " + typeName);
            }
        }
        #endregion
    }
}
