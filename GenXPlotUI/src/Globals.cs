/*
 * Static helpers that build the saved layout file path and read the installed licence for the
 * product code, turning it into a display string or an access level; each licence method queries
 * the licensing manager on its own.
 */
using System;
using System.Linq;
using FungusLic2.Lib;
using FungusLic2.Lib.Models;
using System.Windows.Forms;
using NLog;
using NLog.Config;
using Logger = NLog.Logger;
using NLog.Layouts;
using NLog.Targets;
using DevExpress.XtraBars;
using DevExpress.Utils.Extensions;


namespace GenXPlotUI
{
    class Globals
    {
        /// <summary>
        /// The path is rebuilt on every read from the company and product names, and the folder is
        /// not created here.
        /// </summary>
        public static string LAYOUTFILE2 { get { return Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\\" + Application.CompanyName + "\\" + Application.ProductName + "\\Layout.xml"; } }

        #region Licensing properties and methods
        public enum LicenseLevelEnum { None, Student, Professional }

        public static string GetLicenseInfo()
        {
            InstalledLicense lic = LicensingManager.GetLicenseInformation(Program.ProductCode);
            string strLicense = "Not Licenced";
            if (lic.IsValid)
                strLicense = "Licensed to " + lic.FullName;
            // This check runs even for an invalid licence; null ProductOptions counts as not lite,
            // and the match ignores case.
            if ( lic.ProductOptions?.ToLower().Contains("lite") ?? false) strLicense += " [Personal]";
            return strLicense;
        }

        public static LicenseLevelEnum LicenseLevel()
        {
            InstalledLicense lic = LicensingManager.GetLicenseInformation(Program.ProductCode);
            // A valid licence with lite options maps to Student; any other valid one, including
            // null options, maps to Professional.
            if (lic.IsValid)
            {
                // return level based on license
                if (lic.ProductOptions?.ToLower().Contains("lite") ?? false)
                    return LicenseLevelEnum.Student;
                else
                    return LicenseLevelEnum.Professional;
            }

            return LicenseLevelEnum.None;
        }
        #endregion

    }


}
