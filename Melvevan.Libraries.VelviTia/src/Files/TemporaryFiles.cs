/*
 * Hands out temporary file paths in the system temp folder or in a chosen subfolder, and deletes
 * them in batches. Every path handed out is added to one list. CleanUp deletes the whole list once
 * it grows past CacheSize, and the finalizer deletes whatever remains. Paths are only named here,
 * never created.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace Melvevan.Libraries.VelviTia.Files
{
    public class TemporaryFiles
    {
        private string m_sSubFolder;
        private string m_sTempFolder;
        private int m_iCacheSize = 10;

        private readonly List<string> m_lstStagingFilesCreated;
        private readonly Random m_oRnd = new Random(Guid.NewGuid().GetHashCode());

        public TemporaryFiles()
        {
            m_lstStagingFilesCreated = new List<string>();
            m_sTempFolder = Path.GetTempPath();
        }

        ~TemporaryFiles()
        {
            // Delete failures are swallowed, so a locked or missing file never stops the rest.
            foreach (string sFile in m_lstStagingFilesCreated)
            {
                try
                {
                    File.Delete(sFile);
                }
                catch (Exception)
                {
                }
            }
        }

        public int CacheSize
        {
            get { return m_iCacheSize; }
            set { m_iCacheSize = value; }
        }


        public string SubFolder
        {
            get { return m_sSubFolder; }
            set
            {
                // Creates the folder under the temp path and deletes every file already in it,
                // including files this object never handed out. Paths handed out earlier keep the
                // old folder.
                m_sSubFolder = value;
                m_sTempFolder = Path.Combine(Path.GetTempPath(), m_sSubFolder);
                Directory.CreateDirectory(m_sTempFolder);

                // Clear out the prior cached files
                foreach (string sFile in Directory.GetFiles(m_sTempFolder, "*"))
                {
                    try
                    {
                        File.Delete(sFile);
                    } catch (Exception)
                    {
                    }
                }
            }
        }

        public void CleanUp()
        {
            // With the default size of 10, nothing is deleted until the eleventh path is recorded;
            // then all recorded files are deleted and the list is emptied.
            lock (m_lstStagingFilesCreated)
            if (m_lstStagingFilesCreated.Count > m_iCacheSize)
            {
                foreach (string sFile in m_lstStagingFilesCreated)
                {
                    try
                    {
                        File.Delete(sFile);
                    }
                    catch (Exception)
                    {
                    }
                }

                m_lstStagingFilesCreated.Clear();
            }
        }

        public string GetTempFileName()
        {
            string name = "";

            lock (m_lstStagingFilesCreated)
            {
                // Joins the current OLE Automation date, as text, with a random non-negative
                // integer; the result has no extension.
                name = Convert.ToString(DateTime.Now.ToOADate()) + Convert.ToString(m_oRnd.Next());
                name = Path.Combine(m_sTempFolder, name);

                m_lstStagingFilesCreated.Add(name);
            }


            return name;
        }

        public string GetTempFileName(string sName)
        {
            string name = "";

            lock (m_lstStagingFilesCreated)
            {
                // The caller's name is used as given, so repeated calls return the same path and
                // record it twice.
                name = Path.Combine(m_sTempFolder, sName);

                m_lstStagingFilesCreated.Add(name);
            }


            return name;
        }
    }
}
