/*
 * Builds a data-import connector for a solar inverter's local web interface, offering three modes
 * that ImportType chooses. Connector settings live in the base class's _connectorProperties store
 * and are read through typed properties. GetColumnDefinitionsAsync and InternalGetData both switch
 * on ImportType with the same mapping, so each mode's column list and its rows must keep the same
 * count and order. Archive mode asks for every Channel enum member over a span of days and yields
 * one row per inverter per time offset. The two live modes make one request each: power flow
 * returns one row per inverter plus a site row, and inverter mode returns a single row.
 */
using ExcelDirect.UI;
using static FronuisAPI.Models.Enums;
using Melvevan.Libraries.VelviTia.Extensions;
using Melvevan.Libraries.VelviTia.Json.Converters;
using SOLVEREX.Libraries.GenXConnectors;
using SOLVEREX.Libraries.GenXConnectors.UI;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using RestSharp;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Text;
using System.Text.Json;
using System.Threading.Tasks;
using System.Windows.Forms;

namespace FronuisAPI
{
    /// <summary>
    /// Connector that the host drives by restoring properties, asking for column definitions and
    /// then enumerating rows from InternalGetData.
    /// </summary>
    public class FroniusConnector : BaseConnector
    {
        #region Properties
        public override bool IsProfessional => false;

        public override string DisplayType => "Fronius Inverter API Data";

        public override string Description => "Provides data stored on a Fronius Inverter System";

        public override Image Icon => FronuisAPI.Properties.Resources.solar_energy_32;

        public override int DisplayOrdinal => 13;

        /// <summary>
        /// Each setting is a key in _connectorProperties, and InitializeProperties adds every key
        /// with a default.
        /// </summary>
        public string InverterAddress
        {
            // The getters go through Convert, so a stored value of another convertible type, such
            // as a string, still reads back as the property's type.
            get => Convert.ToString(_connectorProperties["InverterAddress"]);
            set => _connectorProperties["InverterAddress"] = value;
        }

        /// <summary>
        /// Last day of the archive span; the span runs Days days back from here.
        /// </summary>
        public DateTime EndDate
        {
            get => Convert.ToDateTime(_connectorProperties["EndDate"]);
            set => _connectorProperties["EndDate"] = value;
        }

        /// <summary>
        /// Length of the archive span in days, subtracted from EndDate to get the start date.
        /// </summary>
        public int Days
        {
            get => Convert.ToInt32(_connectorProperties["Days"]);
            set => _connectorProperties["Days"] = value;
        }

        /// <summary>
        /// Mode selector: 0 is archive history, 1 is live power flow, and any other value is live
        /// inverter readings.
        /// </summary>
        public int ImportType
        {
            get => Convert.ToInt32(_connectorProperties["ImportType"]);
            set => _connectorProperties["ImportType"] = value;
        }
        #endregion

        /// <summary>
        /// Returns a new ConfigurationUI wrapped in an already completed task.
        /// </summary>
        public override async Task<BaseConnectorUI> GetPropertiesControlAsync()
        {
            return await Task.FromResult(new ConfigurationUI());
        }
        
        protected override void PropertiesRestored() // This method is used to initialize anything that takes it's information from the properties object. Create transient objects, etc.
        {
            base.PropertiesRestored();
        }
        
        protected override void InitializeProperties() // This method is used to create the collection of internal properties for the connector. You should also set reasonable default values.
        {
            // Defaults are an empty address, today's date at midnight, a one-day span and archive
            // mode (0).
            _connectorProperties.Add("InverterAddress", "");
            _connectorProperties.Add("EndDate", DateTime.Now.Date);
            _connectorProperties.Add("Days", 1);
            _connectorProperties.Add("ImportType", 0);
        }

        /// <summary>
        /// The mapping must match the switch in InternalGetData, or rows won't line up with the
        /// columns described here.
        /// </summary>
        public override async Task<List<ColumnDefinition>> GetColumnDefinitionsAsync()
        {
            switch (ImportType)
            {
                case 0:
                    return await GetArchiveColumnDefinitionsAsync();
                case 1:
                    return await GetRealTimePowerColumnDefinitionsAsync();
                default:
                    return await GetRealTimeInverterColumnDefinitionsAsync();
            }
        }
        
        /// <summary>
        /// Gets the column definitions for archive data.
        /// </summary>
        public async Task<List<ColumnDefinition>> GetArchiveColumnDefinitionsAsync()
        {
            // Layout is Timestamp, InverterId, then one nullable double column per Channel member
            // in enum order, TimeSpanInSec included. GetArchiveData fills rows in exactly this
            // order.
            List<ColumnDefinition> cols = new List<ColumnDefinition>();

            ColumnDefinition col = new ColumnDefinition()
            {
                AllowNUlls = false,
                Caption = "TimeStamp",
                ColumnName = "Timestamp",
                DataType = typeof(DateTime)
            };
            cols.Add(col);
             
            col = new ColumnDefinition()
            {
                AllowNUlls = false,
                Caption = "Inverter Id",
                ColumnName = "InverterId",
                DataType = typeof(String)
            };
            cols.Add(col);

            // Adding, removing or reordering a Channel member changes the columns, the Channel
            // parameters in the query and the row cells all at once.
            foreach (Channel channel in Enum.GetValues(typeof(Channel)))
            {
                string colName = channel.ToString();
                // The unit comes from the member's Description attribute, for example "Wh" for
                // EnergyReal_WAC_Sum_Produced.
                string unit = channel.GetDescription();
                
                // The caption drops underscores, so Current_DC_String_1 is shown as
                // CurrentDCString1, while ColumnName keeps the enum name.
                col = new ColumnDefinition()
                {
                    AllowNUlls = true,
                    Caption = colName.Replace("_", ""),
                    ColumnName = colName,
                    DataType = typeof(double)
                };
                // The unit is stored under the _X_INTERNALUNIT extended property, which every
                // column with a unit in this class uses.
                col.ExtendedProperties.Add("_X_INTERNALUNIT", unit);
                cols.Add(col);
            }
            return await Task.FromResult(cols);
        }
        
        /// <summary>
        /// Gets the column definitions for realtime Power Flow data.
        /// </summary>
        private async Task<List<ColumnDefinition>> GetRealTimePowerColumnDefinitionsAsync()
        {
            // Sixteen columns that inverter rows and the site row both fill in this order:
            // Timestamp, Scope, DT, E_Day, E_Total, E_Year, P, Meter_Location, Mode, P_Akku,
            // P_Grid, P_Load, P_PV, PowerBalance, rel_Autonomy, rel_SelfConsumption.
            List<ColumnDefinition> cols = new List<ColumnDefinition>();

            ColumnDefinition col = new ColumnDefinition()
            {
                AllowNUlls = false,
                Caption = "TimeStamp",
                ColumnName = "Timestamp",
                DataType = typeof(DateTime)
            };
            cols.Add(col);
             
            col = new ColumnDefinition()
            {
                AllowNUlls = false,
                Caption = "Scope",
                ColumnName = "Scope",
                DataType = typeof(String)
            };
            cols.Add(col);
            
            // Nullable because the site row has no device type.
            col = new ColumnDefinition()
            {
                AllowNUlls = true,
                Caption = "Device Type",
                ColumnName = "DT",
                DataType = typeof(Int32)
            };
            cols.Add(col);

            col = new ColumnDefinition()
            {
                AllowNUlls = false,
                Caption = "AC Energy [Day]",
                ColumnName = "E_Day",
                DataType = typeof(Double)
            };
            col.ExtendedProperties.Add("_X_INTERNALUNIT", "Wh");
            cols.Add(col);
            
            col = new ColumnDefinition()
            {
                AllowNUlls = false,
                Caption = "AC Energy [Total]",
                ColumnName = "E_Total",
                DataType = typeof(Double)
            };
            col.ExtendedProperties.Add("_X_INTERNALUNIT", "Wh");
            cols.Add(col);
            
            col = new ColumnDefinition()
            {
                AllowNUlls = false,
                Caption = "AC Energy [Year]",
                ColumnName = "E_Year",
                DataType = typeof(Double)
            };
            col.ExtendedProperties.Add("_X_INTERNALUNIT", "Wh");
            cols.Add(col);
            
            col = new ColumnDefinition()
            {
                AllowNUlls = true,
                Caption = "Current Power",
                ColumnName = "P",
                DataType = typeof(Double)
            };
            col.ExtendedProperties.Add("_X_INTERNALUNIT", "W");
            cols.Add(col);
            
            col = new ColumnDefinition()
            {
                AllowNUlls = true,
                Caption = "Meter Location",
                ColumnName = "Meter_Location",
                DataType = typeof(String)
            };
            cols.Add(col);
            
            col = new ColumnDefinition()
            {
                AllowNUlls = true,
                Caption = "Mode",
                ColumnName = "Mode",
                DataType = typeof(String)
            };
            cols.Add(col);
            
            // No unit is recorded for this column.
            col = new ColumnDefinition()
            {
                AllowNUlls = true,
                Caption = "P_Akku",
                ColumnName = "P_Akku",
                DataType = typeof(Double)
            };
            cols.Add(col);
            
            col = new ColumnDefinition()
            {
                AllowNUlls = true,
                Caption = "P_Grid",
                ColumnName = "P_Grid",
                DataType = typeof(Double)
            };
            col.ExtendedProperties.Add("_X_INTERNALUNIT", "W");
            cols.Add(col);
            
            col = new ColumnDefinition()
            {
                AllowNUlls = true,
                Caption = "P_Load",
                ColumnName = "P_Load",
                DataType = typeof(Double)
            };
            col.ExtendedProperties.Add("_X_INTERNALUNIT", "W");
            cols.Add(col);
            
            col = new ColumnDefinition()
            {
                AllowNUlls = true,
                Caption = "P_PV",
                ColumnName = "P_PV",
                DataType = typeof(Double)
            };
            col.ExtendedProperties.Add("_X_INTERNALUNIT", "W");
            cols.Add(col);
            
            col = new ColumnDefinition()
            {
                AllowNUlls = true,
                Caption = "Power Balance",
                ColumnName = "PowerBalance",
                DataType = typeof(Double)
            };
            col.ExtendedProperties.Add("_X_INTERNALUNIT", "W");
            cols.Add(col);
            
            col = new ColumnDefinition()
            {
                AllowNUlls = true,
                Caption = "Autonomy",
                ColumnName = "rel_Autonomy",
                DataType = typeof(Int32)
            };
            cols.Add(col);
            
            col = new ColumnDefinition()
            {
                AllowNUlls = true,
                Caption = "Self Consumption",
                ColumnName = "rel_SelfConsumption",
                DataType = typeof(Int32)
            };
            cols.Add(col);

            return await Task.FromResult(cols);
        }
        
        /// <summary>
        /// Single-row layout, filled by GetRealTimeInverterData in this order: Timestamp,
        /// DAY_ENERGY, FAC, IAC, IDC, PAC, TOTAL_ENERGY, YEAR_ENERGY, UAC, UDC.
        /// </summary>
        private async Task<List<ColumnDefinition>> GetRealTimeInverterColumnDefinitionsAsync()
        {
            List<ColumnDefinition> cols = new List<ColumnDefinition>();

            ColumnDefinition col = new ColumnDefinition()
            {
                AllowNUlls = false,
                Caption = "TimeStamp",
                ColumnName = "Timestamp",
                DataType = typeof(DateTime)
            };
            cols.Add(col);

            col = new ColumnDefinition()
            {
                AllowNUlls = false,
                Caption = "AC Energy [Day]",
                ColumnName = "DAY_ENERGY",
                DataType = typeof(Double)
            };
            col.ExtendedProperties.Add("_X_INTERNALUNIT", "Wh");
            cols.Add(col);

            col = new ColumnDefinition()
            {
                AllowNUlls = false,
                Caption = "AC frequency",
                ColumnName = "FAC",
                DataType = typeof(Double)
            };
            col.ExtendedProperties.Add("_X_INTERNALUNIT", "Hz");
            cols.Add(col);
            
            col = new ColumnDefinition()
            {
                AllowNUlls = false,
                Caption = "AC current",
                ColumnName = "IAC",
                DataType = typeof(Double)
            };
            col.ExtendedProperties.Add("_X_INTERNALUNIT", "A");
            cols.Add(col);
            
            col = new ColumnDefinition()
            {
                AllowNUlls = false,
                Caption = "DC current",
                ColumnName = "IDC",
                DataType = typeof(Double)
            };
            col.ExtendedProperties.Add("_X_INTERNALUNIT", "A");
            cols.Add(col);
            
            col = new ColumnDefinition()
            {
                AllowNUlls = false,
                Caption = "AC power",
                ColumnName = "PAC",
                DataType = typeof(Double)
            };
            col.ExtendedProperties.Add("_X_INTERNALUNIT", "W");
            cols.Add(col);

            col = new ColumnDefinition()
            {
                AllowNUlls = false,
                Caption = "AC Energy [Total]",
                ColumnName = "TOTAL_ENERGY",
                DataType = typeof(Double)
            };
            col.ExtendedProperties.Add("_X_INTERNALUNIT", "Wh");
            cols.Add(col);

            col = new ColumnDefinition()
            {
                AllowNUlls = false,
                Caption = "AC Energy [Year]",
                ColumnName = "YEAR_ENERGY",
                DataType = typeof(Double)
            };
            col.ExtendedProperties.Add("_X_INTERNALUNIT", "Wh");
            cols.Add(col);

            col = new ColumnDefinition()
            {
                AllowNUlls = false,
                Caption = "AC Voltage",
                ColumnName = "UAC",
                DataType = typeof(Double)
            };
            col.ExtendedProperties.Add("_X_INTERNALUNIT", "V");
            cols.Add(col);

            col = new ColumnDefinition()
            {
                AllowNUlls = false,
                Caption = "DC Voltage",
                ColumnName = "UDC",
                DataType = typeof(Double)
            };
            col.ExtendedProperties.Add("_X_INTERNALUNIT", "V");
            cols.Add(col);
            
            return await Task.FromResult(cols);
        }

        /// <summary>
        /// Routes to the reader for the current ImportType.
        /// </summary>
        protected override IEnumerable<object[]> InternalGetData(int? rowLimit)
        {
            IEnumerable<object[]> e = null;

            try
            {
                switch (ImportType)
                {
                    case 0:
                        e = GetArchiveData(rowLimit);
                        break;
                    case 1:
                        e = GetRealTimePowerFlowData(rowLimit);
                        break;
                    default:
                        e = GetRealTimeInverterData(rowLimit);
                        break;
                }
            }
            finally
            {
                // A null result is replaced with an empty list. An exception from the live readers
                // still propagates after this runs. GetArchiveData is an iterator, so its request
                // and parsing run only when the caller enumerates the result, outside this try.
                e ??= new List<object[]>();
            }
            
            return e;
        }

        /// <summary>
        /// Iterator that asks for archived channel data over the configured span and yields rows
        /// lazily, one per inverter per time offset.
        /// </summary>
        private IEnumerable<object[]> GetArchiveData(int? rowLimit)
        {
            var now = DateTime.Now;
            // Dates use day.month.year without leading zeros. With Days = 1 the start is the day
            // before EndDate.
            var startDate = EndDate.AddDays(-Days).ToString("d.M.yyyy");
            var endDate = EndDate.ToString("d.M.yyyy");
            
            // Appends one Channel parameter for every Channel enum member to the fixed Scope and
            // date parameters.
            string url = $"Scope=System&StartDate={startDate}&EndDate={endDate}"+GetChannelsURL();
            
            // Arguments are the device address, the CGI endpoint name, "1" and the query string.
            // The result's Body.Data is read as a dictionary keyed by inverter.
            var data = APIHelper.GetFroniusData<Dictionary<string, Models.InverterData>>(InverterAddress, "GetArchiveData.cgi", "1", url);
            
            // Each dictionary key becomes the InverterId cell of that inverter's rows.
            foreach(var inverter in data.Body.Data)
            {
                // Start and End are text in the response and are parsed with the current culture's
                // rules.
                DateTime dataStartDate = DateTime.Parse(inverter.Value.Start);
                DateTime dataEndDate = DateTime.Parse(inverter.Value.End);
                                
                // Rows are built only from the TimeSpanInSec channel's keys. An inverter without
                // that channel yields no rows.
                if (inverter.Value.Channels.TryGetValue("TimeSpanInSec", out var specChannel))
                {
                    foreach (var valuePoint in specChannel.Values)
                    {
                        var interval = valuePoint.Key;
                     
                        // Each key is a second offset from the data start. Key 300 gives a
                        // timestamp five minutes after Start.
                        int secs = int.Parse(valuePoint.Key.ToString());
                        var currentTimeStamp = dataStartDate.AddSeconds(secs);
                        
                        List<object> columnData = new List<object>();

                        columnData.Add(currentTimeStamp);
                        columnData.Add(inverter.Key);
                        // The offset itself fills the TimeSpanInSec column, cast to double to
                        // match that column's type.
                        columnData.Add((double)secs);
                        
                        try
                        {
                            // Walks channels in the same enum order as the column definitions.
                            foreach (Channel channelEnum in Enum.GetValues(typeof(Channel)))
                            {
                                // Channel 0, TimeSpanInSec, is skipped because its cell was
                                // already added above.
                                if ((int)channelEnum != 0)
                                {
                                    // A channel missing from the response, or a missing value at
                                    // this offset, puts null in the cell so later columns stay
                                    // aligned.
                                    if (inverter.Value.Channels.TryGetValue(channelEnum.ToString(), out var channel))
                                    {
                                        if (channel.Values.TryGetValue(interval, out var value))
                                        {
                                            // The value is parsed from its string form with the
                                            // current culture's number rules.
                                            columnData.Add(Double.Parse(value.ToString()));
                                        }
                                        else
                                        {
                                            columnData.Add(null);
                                        }
                                    }
                                    else
                                    {
                                        columnData.Add(null);
                                    }
                                }
                            }
                        }
                        catch (Exception)
                        {
                            throw;
                        }
                        
                        // Yields one row of 2 + the number of Channel members cells, matching the
                        // archive column count.
                        yield return columnData.ToArray();
                    }
                }
            }
        }

        /// <summary>
        /// Makes one live power-flow request and builds the rows eagerly into a list.
        /// </summary>
        private IEnumerable<object[]> GetRealTimePowerFlowData(int? rowLimit)
        {
            List<object[]> e = new List<object[]>();

            // No query arguments are sent to this endpoint.
            var data = APIHelper.GetFroniusData<Models.RealTimePowerFlowData>(InverterAddress, "GetPowerFlowRealtimeData.fcgi", "1", "");

            foreach(var inverter in data.Body.Data.Inverters)
            {
                List<object> inverterData = new List<object>();

                inverterData.Add(data.Head.Timestamp);
                // Scope reads "Inverter/" plus the inverter's key from the Inverters dictionary.
                inverterData.Add("Inverter/"+inverter.Key);
                inverterData.Add(inverter.Value.DT);
                
                inverterData.Add(inverter.Value.E_Day);
                inverterData.Add(inverter.Value.E_Total);
                inverterData.Add(inverter.Value.E_Year);
                inverterData.Add(inverter.Value.P);
                
                // Nine nulls fill the site-only columns from Meter_Location through
                // rel_SelfConsumption, bringing the row to sixteen cells.
                inverterData.Add(null);
                inverterData.Add(null);
                inverterData.Add(null);
                inverterData.Add(null);
                inverterData.Add(null);
                inverterData.Add(null);
                inverterData.Add(null);
                inverterData.Add(null);
                inverterData.Add(null);
                
                e.Add(inverterData.ToArray());
            }

            // The site row always comes last, after every inverter row.
            List<object> siteData = new List<object>();

            siteData.Add(data.Head.Timestamp);
            siteData.Add("Site");
            // The site row has no DT.
            siteData.Add(null);
            
            siteData.Add(data.Body.Data.Site.E_Day);
            siteData.Add(data.Body.Data.Site.E_Total);
            siteData.Add(data.Body.Data.Site.E_Year);
            
            // Null in the P column, which only inverter rows fill.
            siteData.Add(null);
            
            siteData.Add(data.Body.Data.Site.Meter_Location);
            siteData.Add(data.Body.Data.Site.Mode);
            // Missing P_Akku, P_Grid, P_Load and P_PV values become 0 in the row.
            siteData.Add(data.Body.Data.Site.P_Akku ?? 0);
            
            siteData.Add(data.Body.Data.Site.P_Grid ?? 0);
            siteData.Add(data.Body.Data.Site.P_Load ?? 0);
            siteData.Add(data.Body.Data.Site.P_PV ?? 0);
            // Null when P_Load is null. Otherwise a missing P_PV counts as 0, so P_Load = -800 and
            // P_PV = 1200 give 400.
            var powerBalacne = data.Body.Data.Site.P_Load + (data.Body.Data.Site.P_PV ?? 0);
            siteData.Add(powerBalacne ?? null);
            // The relative values keep null when the response lacks them.
            siteData.Add(data.Body.Data.Site.rel_Autonomy ?? null);
            siteData.Add(data.Body.Data.Site.rel_SelfConsumption ?? null);
            
            e.Add(siteData.ToArray());

            return e;
        }
        
        /// <summary>
        /// Makes one live request and returns a single row.
        /// </summary>
        private IEnumerable<object[]> GetRealTimeInverterData(int? rowLimit)
        {            
            // The query asks for the CommonInverterData collection of device 1 only.
            var data = APIHelper.GetFroniusData<Models.CommonInverterData>(InverterAddress, "GetInverterRealtimeData.cgi", "1", "Scope=Device&DeviceId=1&DataCollection=CommonInverterData");

            List<object> e = new List<object>();
            
            e.Add(data.Head.Timestamp);
            // A reading absent from the response leaves its cell null through ?. rather than
            // failing.
            e.Add(data.Body.Data.DAY_ENERGY?.Value);
            e.Add(data.Body.Data.FAC?.Value);
            e.Add(data.Body.Data.IAC?.Value);
            e.Add(data.Body.Data.IDC?.Value);
            e.Add(data.Body.Data.PAC?.Value);
            e.Add(data.Body.Data.TOTAL_ENERGY?.Value);
            e.Add(data.Body.Data.YEAR_ENERGY?.Value);
            e.Add(data.Body.Data.UAC?.Value);
            e.Add(data.Body.Data.UDC?.Value);
            
            // Wraps the single row in a list to fit the row-sequence return type.
            return new List<object[]>() { e.ToArray() };
        }

        /// <summary>
        /// Builds "&amp;Channel=" plus the member name for every Channel member in enum order.
        /// </summary>
        private string GetChannelsURL()
        {
            var sb = new StringBuilder();
            
            foreach (Channel channelEnum in Enum.GetValues(typeof(Channel)))
            {
                sb.Append($"&Channel={channelEnum}");
            }
            return sb.ToString();
        }
    }
}
