// Stand-in for a Fronius inverter, which is a device: a small HTTP server on 127.0.0.1 that answers the
// Solar API v1 calls the FronuisAPI connector makes (archive channels over days, power flow, inverter
// realtime data). Every value is computed from the time of day of a 5 kW plant; nothing is canned.
// Start it with: mono out/FroniusInverter.exe [port]   (default 8099; the connector's address is 127.0.0.1:<port>)
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Net;
using System.Text;
using System.Threading;
using Newtonsoft.Json;

namespace FroniusInverter
{
    public class InverterServer : IDisposable
    {
        private const double PeakWatts = 5000;
        private readonly HttpListener _listener = new HttpListener();

        public InverterServer(int port)
        {
            _listener.Prefixes.Add($"http://127.0.0.1:{port}/");
        }

        public static void Main(string[] args)
        {
            int port = args.Length > 0 ? int.Parse(args[0]) : 8099;
            using (var server = new InverterServer(port))
            {
                server.Start();
                Console.WriteLine($"Fronius inverter stand-in listening on 127.0.0.1:{port}");
                Thread.Sleep(Timeout.Infinite);
            }
        }

        public void Start()
        {
            _listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        public void Dispose() => _listener.Close();

        private void Serve()
        {
            while (_listener.IsListening)
            {
                HttpListenerContext ctx;
                try { ctx = _listener.GetContext(); } catch (Exception) { return; }
                var path = ctx.Request.Url.AbsolutePath;
                // Only StartDate, EndDate and Channel are read; Scope, DeviceId, DataCollection
                // and the other query parameters that the Solar API takes have no effect here, and
                // archive data always comes back for inverter/1 alone.
                var q = ctx.Request.QueryString;
                object data;
                if (path.EndsWith("/GetArchiveData.cgi"))
                    data = Archive(ParseDate(q["StartDate"]), ParseDate(q["EndDate"]).AddDays(1), q.GetValues("Channel") ?? new string[0]);
                else if (path.EndsWith("/GetPowerFlowRealtimeData.fcgi"))
                    data = PowerFlow(DateTime.Now);
                else if (path.EndsWith("/GetInverterRealtimeData.cgi"))
                    data = InverterRealtime(DateTime.Now);
                else
                    data = null;
                // The Head holds only a Timestamp without a zone offset, while the Solar API's
                // Head also carries RequestArguments and a Status with an error code.
                var body = JsonConvert.SerializeObject(new
                {
                    Body = new { Data = data },
                    Head = new { Timestamp = DateTime.Now.ToString("yyyy-MM-ddTHH:mm:ss") }
                });
                var bytes = Encoding.UTF8.GetBytes(body);
                ctx.Response.StatusCode = data == null ? 404 : 200;
                ctx.Response.ContentType = "application/json";
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
                ctx.Response.Close();
            }
        }

        /// <summary>
        /// Only d.M.yyyy dates are read here, while the Solar API also takes ISO 8601 dates for
        /// StartDate and EndDate.
        /// </summary>
        private static DateTime ParseDate(string dmy) => DateTime.ParseExact(dmy, "d.M.yyyy", CultureInfo.InvariantCulture);

        /// <summary>AC power of the plant: a sine over the daylight hours 6:00 to 18:00, none at night.</summary>
        public static double Power(DateTime t)
        {
            double h = t.TimeOfDay.TotalHours;
            return h <= 6 || h >= 18 ? 0 : Math.Round(PeakWatts * Math.Sin(Math.PI * (h - 6) / 12), 1);
        }

        /// <summary>Energy in Wh produced from midnight to t (the integral of Power).</summary>
        public static double EnergySinceMidnight(DateTime t)
        {
            double h = Math.Min(Math.Max(t.TimeOfDay.TotalHours, 6), 18);
            return Math.Round(PeakWatts * 12 / Math.PI * (1 - Math.Cos(Math.PI * (h - 6) / 12)), 1);
        }

        private static double DayEnergy => PeakWatts * 24 / Math.PI;

        private static double YearEnergy(DateTime t) => (t.DayOfYear - 1) * DayEnergy + EnergySinceMidnight(t);

        private static double Channel(string channel, DateTime t)
        {
            double p = Power(t);
            switch (channel)
            {
                case "EnergyReal_WAC_Sum_Produced": return Math.Round(p * 300 / 3600, 2);
                case "PowerReal_PAC_Sum": return p;
                case "Voltage_AC_Phase_1": case "Voltage_AC_Phase_2": case "Voltage_AC_Phase_3": return p > 0 ? 230 : 0;
                case "Current_AC_Phase_1": case "Current_AC_Phase_2": case "Current_AC_Phase_3": return Math.Round(p / 3 / 230, 3);
                case "Voltage_DC_String_1": case "Voltage_DC_String_2": return p > 0 ? Math.Round(400 + p / 50, 1) : 0;
                case "Current_DC_String_1": case "Current_DC_String_2": return p > 0 ? Math.Round(p / 2 / (400 + p / 50), 3) : 0;
                case "Temperature_Powerstage": return Math.Round(20 + p / 200, 1);
                default: return double.NaN;
            }
        }

        private static object Archive(DateTime start, DateTime end, IEnumerable<string> channels)
        {
            var data = new Dictionary<string, object>();
            foreach (var channel in channels)
            {
                var values = new SortedDictionary<int, double>();
                for (int secs = 0; start.AddSeconds(secs) < end; secs += 300)
                {
                    double v = channel == "TimeSpanInSec" ? 300 : Channel(channel, start.AddSeconds(secs));
                    if (!double.IsNaN(v)) values[secs] = v;
                }
                if (values.Count > 0) data[channel] = new { Values = values };
            }
            return new Dictionary<string, object>
            {
                ["inverter/1"] = new
                {
                    Data = data,
                    Start = start.ToString("yyyy-MM-ddTHH:mm:ss"),
                    End = end.AddSeconds(-1).ToString("yyyy-MM-ddTHH:mm:ss")
                }
            };
        }

        private static object PowerFlow(DateTime t)
        {
            double p = Power(t), load = 800 + 400 * Math.Sin(t.TimeOfDay.TotalHours);
            return new
            {
                Inverters = new Dictionary<string, object> { ["1"] = new { DT = 232, E_Day = EnergySinceMidnight(t), E_Total = 1000000 + YearEnergy(t), E_Year = YearEnergy(t), P = (int)p } },
                Site = new
                {
                    E_Day = EnergySinceMidnight(t), E_Total = 1000000 + YearEnergy(t), E_Year = YearEnergy(t),
                    Meter_Location = "grid", Mode = "meter", P_Akku = (double?)null,
                    P_Grid = Math.Round(load - p, 1), P_Load = -Math.Round(load, 1), P_PV = p,
                    rel_Autonomy = Math.Round(Math.Min(100, 100 * p / load), 1),
                    rel_SelfConsumption = p > 0 ? Math.Round(Math.Min(100, 100 * load / p), 1) : (double?)null
                }
            };
        }

        private static object InverterRealtime(DateTime t)
        {
            double p = Power(t);
            // Each value goes out without the Unit field that the Solar API sends beside it.
            Func<double, object> v = value => new { Value = value };
            return new
            {
                DAY_ENERGY = v(EnergySinceMidnight(t)),
                FAC = v(p > 0 ? 50 : 0),
                IAC = v(Math.Round(p / 230, 2)),
                IDC = v(p > 0 ? Math.Round(p / (400 + p / 50), 2) : 0),
                PAC = v(p),
                TOTAL_ENERGY = v(1000000 + YearEnergy(t)),
                UAC = v(p > 0 ? 230 : 0),
                UDC = v(p > 0 ? Math.Round(400 + p / 50, 1) : 0),
                YEAR_ENERGY = v(YearEnergy(t))
            };
        }
    }
}
