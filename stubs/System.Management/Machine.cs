// Part of the System.Management stand-in: the instances of the WMI classes System_Info asks for,
// read from this machine (the same answer on every run).
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net.NetworkInformation;
using System.Runtime.InteropServices;

namespace System.Management
{
    internal static class Machine
    {
        internal static List<ManagementObject> Instances(string className)
        {
            switch (className.ToLowerInvariant())
            {
                case "win32_processor": return Processors();
                case "win32_baseboard": return new List<ManagementObject> { Make("SerialNumber", BoardSerial()) };
                case "win32_logicaldisk": return new List<ManagementObject> { Make("DeviceID", "C:", "VolumeSerialNumber", VolumeSerial()) };
                case "win32_networkadapterconfiguration": return Adapters();
                default: throw new ArgumentException("Invalid class", className);
            }
        }

        private static ManagementObject Make(params object[] namesAndValues)
        {
            var o = new ManagementObject();
            for (int i = 0; i < namesAndValues.Length; i += 2)
                o.Properties[(string)namesAndValues[i]] = namesAndValues[i + 1];
            return o;
        }

        // CPUID leaf 1's EDX bits, by the names /proc/cpuinfo gives them (null: reserved).
        private static readonly string[] EdxFlags =
        {
            "fpu", "vme", "de", "pse", "tsc", "msr", "pae", "mce", "cx8", "apic", null, "sep", "mtrr", "pge", "mca", "cmov",
            "pat", "pse36", "pn", "clflush", null, "dts", "acpi", "mmx", "fxsr", "sse", "sse2", "ss", "ht", "tm", "ia64", "pbe",
        };

        /// <summary>
        /// One per physical processor. ProcessorId is, as on Windows, CPUID leaf 1's EDX then EAX in
        /// hex, put together from the feature flags and the family, model and stepping.
        /// </summary>
        private static List<ManagementObject> Processors()
        {
            var result = new List<ManagementObject>();
            var seen = new HashSet<string>();
            foreach (string block in File.ReadAllText("/proc/cpuinfo").Split(new[] { "\n\n" }, StringSplitOptions.RemoveEmptyEntries))
            {
                var fields = block.Split('\n').Where(l => l.Contains(':'))
                    .GroupBy(l => l.Substring(0, l.IndexOf(':')).Trim())
                    .ToDictionary(g => g.Key, g => g.First().Substring(g.First().IndexOf(':') + 1).Trim());
                if (!fields.ContainsKey("cpu family") || !seen.Add(fields.TryGetValue("physical id", out string socket) ? socket : "0"))
                    continue;
                int family = int.Parse(fields["cpu family"]), model = int.Parse(fields["model"]);
                int stepping = fields.TryGetValue("stepping", out string s) && int.TryParse(s, out int n) ? n : 0;
                var flags = new HashSet<string>((fields.TryGetValue("flags", out string f) ? f : "").Split(' '));
                uint edx = 0;
                for (int bit = 0; bit < 32; bit++)
                    if (EdxFlags[bit] != null && flags.Contains(EdxFlags[bit]))
                        edx |= 1u << bit;
                uint eax = (uint)(stepping | (model & 0xF) << 4 | Math.Min(family, 0xF) << 8 | (model >> 4) << 16 | Math.Max(family - 0xF, 0) << 20);
                result.Add(Make("ProcessorId", edx.ToString("X8") + eax.ToString("X8")));
            }
            return result;
        }

        /// <summary>The board's serial where the firmware tells it (readable by root), else the machine id.</summary>
        private static string BoardSerial()
        {
            const string board = "/sys/class/dmi/id/board_serial";
            string serial = "";
            try
            {
                serial = File.ReadAllText(board).Trim();
            }
            catch (Exception e) when (e is IOException || e is UnauthorizedAccessException)
            {
            }
            return serial.Length > 0 ? serial : File.ReadAllText("/etc/machine-id").Trim();
        }

        [DllImport("libc")]
        private static extern int statvfs(string path, [Out] long[] buf);

        /// <summary>
        /// The root file system's own id (statvfs f_fsid, made from the ext4 UUID), its low 32 bits
        /// in hex as Windows shows a volume serial; the machine id's first 8 digits where it has none.
        /// </summary>
        private static string VolumeSerial()
        {
            var buf = new long[16];
            // On 64-bit Linux f_fsid is the ninth field of struct statvfs.
            if (statvfs("/", buf) == 0 && buf[8] != 0)
                return ((uint)buf[8]).ToString("X8");
            return File.ReadAllText("/etc/machine-id").Substring(0, 8).ToUpperInvariant();
        }

        /// <summary>
        /// The network adapters but loopback; IPEnabled when an address is bound, MACAddress as
        /// Windows writes it ("00:1A:2B:3C:4D:5E").
        /// </summary>
        private static List<ManagementObject> Adapters()
        {
            return NetworkInterface.GetAllNetworkInterfaces()
                .Where(a => a.NetworkInterfaceType != NetworkInterfaceType.Loopback)
                .Select(a =>
                {
                    byte[] mac = a.GetPhysicalAddress().GetAddressBytes();
                    return Make("IPEnabled", a.GetIPProperties().UnicastAddresses.Count > 0,
                                "MACAddress", mac.Length == 0 ? null : string.Join(":", mac.Select(b => b.ToString("X2"))));
                })
                .ToList();
        }
    }
}
