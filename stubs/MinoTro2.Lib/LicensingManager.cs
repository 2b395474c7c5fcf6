// Stand-in for the MinoTro2.Lib licence helper (no registry serves it): it holds the device-id
// provider that the program hands in and never calls it (so nothing runs cmd.exe).
using System;

namespace MinoTro2.Lib
{
    public static class LicensingManager
    {
        public static Func<string> GetDeviceGUIDMethod { get; set; }
    }
}
