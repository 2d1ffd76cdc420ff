// Stand-in for what Windows writes at each boot: the processor's description under HKLM\HARDWARE, which the
// add-in reads; here it is taken from /proc/cpuinfo. Used by the host and by examples/MailPrinting.
using System;
using System.Linq;

namespace ACalHost
{
    public static class Processor
    {
        /// <summary>Windows describes the processor under HKLM\HARDWARE, made anew at each boot; here from /proc/cpuinfo.</summary>
        public static void Describe()
        {
            if (!System.IO.File.Exists("/proc/cpuinfo")) return;
            var info = System.IO.File.ReadAllLines("/proc/cpuinfo").Select(l => l.Split(':')).Where(p => p.Length == 2)
                .GroupBy(p => p[0].Trim()).ToDictionary(g => g.Key, g => g.First()[1].Trim());
            string Field(string name) => info.TryGetValue(name, out var v) ? v : "0";
            var arch = Environment.Is64BitOperatingSystem ? (Field("vendor_id") == "GenuineIntel" ? "Intel64" : "AMD64") : "x86";
            try
            {
                using (var key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(@"HARDWARE\DESCRIPTION\System\CentralProcessor\0"))
                    key.SetValue("Identifier", arch + " Family " + Field("cpu family") + " Model " + Field("model") + " Stepping " + Field("stepping"));
            }
            catch (UnauthorizedAccessException) { }
        }
    }
}
