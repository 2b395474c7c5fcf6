/*
 * Reads and writes per-data-source settings in the shared properties table, keying each row by the
 * table name passed to the accessor. Each get_/set_ pair wraps GetDataSourceProperty and
 * SetDataSourceProperty with one fixed property name. The pairs convert between text and the typed
 * value: bools as "True"/"False" text, intervals as numbers formatted and parsed with the en-GB
 * culture, and timestamps as OLE Automation date numbers.
 */
using System;
using System.Globalization;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using LinqToDB;

using Melvevan.Libraries.VelviTia.TypeInference;
using SOLVEREX.Libraries.GenXToolsCommon.ORM;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources.Properties;

namespace SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources
{
    class DataSourceProperties : BaseDataSourceProperties
    {

        public DataSourceProperties(DataContext ctx) : base(ctx)
        {
        }

        #region Public Properties

        public string get_ConnectorType(string tableName)
        {
            return GetDataSourceProperty(tableName, "ConnectorType", string.Empty);
        }

        public void set_ConnectorType(string tableName, string value)
        {
            SetDataSourceProperty(tableName, "ConnectorType", value);
        }

        public string get_ConnectorProperties(string tableName)
        {
            return GetDataSourceProperty(tableName, "ConnectorProperties", string.Empty);
        }

        public void set_ConnectorProperties(string tableName, string value)
        {
            SetDataSourceProperty(tableName, "ConnectorProperties", value);
        }

        public DateTime get_LastUpdated(string tableName)
        {
            // A missing row reads as "0", and DateTime.Now is the fallback handed to SafeCDate.
            return GetDataSourceProperty(tableName, "LastUpdated", "0").SafeCDate(DateTime.Now);
        }

        public void set_LastUpdated(string tableName, DateTime value)
        {
            // ToOADate gives days since 30 December 1899, with the time as a fraction, so noon on
            // 1 January 1900 is 2.5. ToString here uses the current culture, so the decimal
            // separator follows the thread's culture.
            SetDataSourceProperty(tableName, "LastUpdated", value.ToOADate().ToString());
        }  
        
        /// <summary>
        /// The filter text is stored as given, with no parsing or checking.
        /// </summary>
        internal string get_DevExFilter(string tableName)
        {
            return GetDataSourceProperty(tableName, "DevExFilter", string.Empty);
        }

        internal void set_DevExFilter(string tableName, string value)
        {
            SetDataSourceProperty(tableName, "DevExFilter", value);
        }

        internal string get_SQLFilter(string tableName)
        {
            return GetDataSourceProperty(tableName, "SQLFilter", string.Empty);
        }

        internal void set_SQLFilter(string tableName, string value)
        {
            SetDataSourceProperty(tableName, "SQLFilter", value);
        }

        public bool get_AutoReload(string tableName)
        {
            // A missing row reads as "False". Conversions.ToBoolean throws InvalidCastException on
            // text it cannot read as a boolean, and that exception is not wrapped.
            return Conversions.ToBoolean(GetDataSourceProperty(tableName, "AUTO_RELOAD", false.ToString()));
        }

        public void set_AutoReload(string tableName, bool value)
        {
            SetDataSourceProperty(tableName, "AUTO_RELOAD", value.ToString());
        }

        public bool get_KeepDataOnAutoReload(string tableName)
        {
            return Conversions.ToBoolean(GetDataSourceProperty(tableName, "KEEP_DATA_ON_AUTO_RELOAD", false.ToString()));
        }

        public void set_KeepDataOnAutoReload(string tableName, bool value)
        {
            SetDataSourceProperty(tableName, "KEEP_DATA_ON_AUTO_RELOAD", value.ToString());
        }

        public TimeSpan get_AutoReloadInterval(string tableName)
        {
            // A missing row means 3000 seconds, which is 50 minutes. long.Parse accepts only whole
            // numbers, so set_AutoReloadInterval stores whole seconds and drops any fraction;
            // 90 seconds is stored as "90" and returns 90 seconds.
            var value = long.Parse(GetDataSourceProperty(tableName, "AUTO_RELOAD_SECS", 3000.ToString()), System.Globalization.CultureInfo.CreateSpecificCulture("en-GB"));
            return TimeSpan.FromSeconds(value);
        }

        public void set_AutoReloadInterval(string tableName, TimeSpan value)
        {
            SetDataSourceProperty(tableName, "AUTO_RELOAD_SECS", ((long)value.TotalSeconds).ToString(CultureInfo.CreateSpecificCulture("en-GB")));
        }

        public TimeSpan get_DataValidityPeriod(string tableName)
        {
            // A missing row means 7200 minutes, which is five days. As with the reload interval,
            // only whole minutes read back.
            var value = long.Parse(GetDataSourceProperty(tableName, "DATA_VALID_MINUTES", 7200.ToString()), System.Globalization.CultureInfo.CreateSpecificCulture("en-GB"));
            return TimeSpan.FromMinutes(value);
        }

        public void set_DataValidityPeriod(string tableName, TimeSpan value)
        {
            SetDataSourceProperty(tableName, "DATA_VALID_MINUTES", ((long)value.TotalMinutes).ToString(CultureInfo.CreateSpecificCulture("en-GB")));
        }

        public string get_OriginalFilename(string tableName)
        {
            return GetDataSourceProperty(tableName, "OriginalFilename", "");
        }

        public void set_OriginalFilename(string tableName, string value)
        {
            SetDataSourceProperty(tableName, "OriginalFilename", value);
        }

        public string get_OriginalConnection(string tableName)
        {
            return GetDataSourceProperty(tableName, "OriginalConnection", "");
        }

        public void set_OriginalConnection(string tableName, string value)
        {
            SetDataSourceProperty(tableName, "OriginalConnection", value);
        }

        #endregion
    }
}
