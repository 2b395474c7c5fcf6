// Stand-in for the FungusLic2.Lib licence client (no registry serves it). Its licence server always
// refuses: no call succeeds, no licence is ever installed or valid, and manual response codes are rejected.
using System;
using System.Collections.Generic;
using FungusLic2.Lib.Models;

namespace FungusLic2.Lib
{
    public static class Settings
    {
        public static string LICENSE_SERVER_URL = "";
    }

    public class Result<T>
    {
        public bool Success { get; set; }
        public string Message { get; set; }
        public T Value { get; set; }
    }

    public class LicensingManager
    {
        public LicensingManager(ProxyInfo proxy)
        {
        }

        private static Result<T> Refused<T>(T value) => new Result<T>
        {
            Success = false,
            Value = value,
            Message = "The licence server " + (string.IsNullOrEmpty(Settings.LICENSE_SERVER_URL) ? "" : "at " + Settings.LICENSE_SERVER_URL + " ") + "refused the request."
        };

        public Result<List<LicenseInfo>> GetLicenseInfo(string serialNumber) => Refused(new List<LicenseInfo>());

        public Result<string> ActivateLicense(string serialNumber, string productCode) => Refused<string>(null);

        public Result<string> DeactivateLicense(string serialNumber, string productCode) => Refused<string>(null);

        public Result<string> ResetActivations(string serialNumber, string productCode) => Refused<string>(null);

        public static InstalledLicense GetLicenseInformation(string productCode) =>
            new InstalledLicense { IsValid = false, StatusMessage = NoLicenseMessage(productCode) };

        /// <summary>Rejects every licence data or manual response code: the server never issued one.</summary>
        public static bool SaveLicenseData(string productCode, string licenseData, Func<string, bool> setFileAccess) => false;

        public static void DeleteLicense(string productCode) { }

        public static string NoLicenseMessage(string serialNumber) => "No valid licence was found for '" + serialNumber + "'.";
    }
}

namespace FungusLic2.Lib.Models
{
    public class ProxyInfo { }

    public class LicenseInfo
    {
        public string ProductCode { get; set; }
        public string FullName { get; set; }
        public string Company { get; set; }
        public string ProductOptions { get; set; }
        public DateTime? ExpiryDate { get; set; }
        public int AvailableCount { get; set; }
        public string SerialNumber { get; set; }
    }

    public class InstalledLicense
    {
        public bool IsValid { get; set; }
        public string StatusMessage { get; set; }
        public string FullName { get; set; }
        public string Company { get; set; }
        public string SerialNumber { get; set; }
        public string ProductOptions { get; set; }
        public DateTime? ExpiryDate { get; set; }
        public int? DaysToExpiry { get; set; }
    }
}
