/*
 * Gathers machine facts as display strings: vendor, processor, memory, graphics adapter, hardware
 * and installed software. On Linux most facts come from text files under /sys and /proc, and where
 * a file is absent a method falls back to the environment, the registry or an Unknown or -
 * placeholder. Devices walks one sysfs folder and feeds both GetGFXAdapter and
 * GetInstalledHardware, with ReadLine and ReadDriver reading each device's files. Nothing is
 * cached, so each call reads afresh.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Win32;

namespace HelpMe
{
    /// <summary>
    /// Machine facts for the report, read from what .NET offers under Mono (WMI is not
    /// implemented there): the registry, the screen, and the operating system's own files.
    /// </summary>
    public static class SystemInfo
    {
        /// <summary>
        /// One report entry: Description is text built by Devices or GetGFXAdapter, Drivers a
        /// driver name or comma list, with - when none is known.
        /// </summary>
        public class HardwareObject
        {
            public string Description { get; set; }
            public string Drivers { get; set; }

            public HardwareObject(string description, string drivers)
            {
                Description = description;
                Drivers = drivers;
            }
        }

        public static string SystemVendor()
        {
            // ReadLine yields null for a missing or unreadable file, which becomes Unknown;
            // otherwise the file's trimmed text is returned.
            return ReadLine("/sys/class/dmi/id/sys_vendor") ?? "Unknown";
        }

        public static string GetProcessorID()
        {
            string model = null;
            if (File.Exists("/proc/cpuinfo"))
                model = File.ReadLines("/proc/cpuinfo").Where(l => l.StartsWith("model name")).Select(l => l.Substring(l.IndexOf(':') + 1).Trim()).FirstOrDefault();
            // Fallback order: the cpuinfo model, then PROCESSOR_IDENTIFIER, then Unknown, e.g. 8 x
            // Some CPU with 8 from the logical processor count.
            return Environment.ProcessorCount + " x " + (model ?? Environment.GetEnvironmentVariable("PROCESSOR_IDENTIFIER") ?? "Unknown");
        }

        public static string GetRAM()
        {
            string total = File.Exists("/proc/meminfo") ? File.ReadLines("/proc/meminfo").FirstOrDefault(l => l.StartsWith("MemTotal:")) : null;
            if (total == null) return "Unknown";
            // The line MemTotal: 16303428 kB splits into MemTotal:, 16303428 and kB; the second
            // field in kB, integer-divided by 1024, gives 15921 MB.
            long kb = long.Parse(total.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries)[1]);
            return string.Format("{0} MB", kb / 1024);
        }

        public static HardwareObject GetGFXAdapter()
        {
            Screen screen = Screen.PrimaryScreen;
            // Distinct lists a driver once even when several entries are bound to it; an empty
            // join becomes -.
            string drivers = string.Join(", ", Devices("/sys/class/drm").Select(d => d.Drivers).Distinct());
            // The primary screen gives the description, e.g. its device name then 1920x1080, 32
            // bits per pixel.
            return new HardwareObject(string.Format("{0} {1}x{2}, {3} bits per pixel", screen.DeviceName, screen.Bounds.Width, screen.Bounds.Height, screen.BitsPerPixel),
                drivers == "" ? "-" : drivers);
        }

        /// <summary>[0] = Velbetor products, [1] = all other hardware.</summary>
        public static List<HardwareObject[]> GetInstalledHardware()
        {
            // PCI and USB entries form one list; a missing bus folder adds nothing.
            List<HardwareObject> all = Devices("/sys/bus/pci/devices").Concat(Devices("/sys/bus/usb/devices")).ToList();
            // A device matches when the vendor text appears, case-insensitively, in its
            // description or driver.
            Func<HardwareObject, bool> velbetor = h => h.Description.IndexOf("Velbetor", StringComparison.OrdinalIgnoreCase) >= 0
                || h.Drivers.IndexOf("velbetor", StringComparison.OrdinalIgnoreCase) >= 0;
            // Each device lands in exactly one of the two arrays, in the order found.
            return new List<HardwareObject[]> { all.Where(velbetor).ToArray(), all.Where(h => !velbetor(h)).ToArray() };
        }

        public static List<string> GetInstalledSoftware()
        {
            var software = new List<string>();
            using (RegistryKey uninstall = Registry.LocalMachine.OpenSubKey(@"SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"))
            {
                // If the key cannot be opened the list stays empty; entries without DisplayName
                // are skipped, and a missing DisplayVersion leaves the name followed by a space.
                if (uninstall != null)
                    foreach (string name in uninstall.GetSubKeyNames())
                        using (RegistryKey app = uninstall.OpenSubKey(name))
                            if (app != null && app.GetValue("DisplayName") != null)
                                software.Add(app.GetValue("DisplayName") + " " + app.GetValue("DisplayVersion"));
            }
            // Case-insensitive ordinal sort, so names differing only in case stay adjacent.
            software.Sort(StringComparer.OrdinalIgnoreCase);
            return software;
        }

        static IEnumerable<HardwareObject> Devices(string folder)
        {
            if (!Directory.Exists(folder)) yield break;
            foreach (string dir in Directory.GetDirectories(folder))
            {
                // When a subfolder named device exists its files are read instead of the folder's
                // own.
                string device = Directory.Exists(Path.Combine(dir, "device")) ? Path.Combine(dir, "device") : dir;
                string product = ReadLine(Path.Combine(device, "product"));
                // PCI-style vendor and device files are tried first, then the USB-style idVendor
                // and idProduct.
                string vendor = ReadLine(Path.Combine(device, "vendor")) ?? ReadLine(Path.Combine(device, "idVendor"));
                string id = ReadLine(Path.Combine(device, "device")) ?? ReadLine(Path.Combine(device, "idProduct"));
                // Entries with neither a product nor a vendor file are left out.
                if (product == null && vendor == null) continue;
                string driver = ReadDriver(device);
                // Without a product file the folder name stands in; a missing vendor or id leaves
                // its side of the colon empty, e.g. name (:id).
                yield return new HardwareObject(string.Format("{0} ({1}:{2})", product ?? Path.GetFileName(dir), vendor, id), driver);
            }
        }

        static string ReadDriver(string device)
        {
            // The kernel names the bound driver in the device's uevent file.
            string uevent = Path.Combine(device, "uevent");
            string line = File.Exists(uevent) ? File.ReadLines(uevent).FirstOrDefault(l => l.StartsWith("DRIVER=")) : null;
            // Cutting the 7 characters of DRIVER= turns DRIVER=abc into abc; no file or no such
            // line gives -.
            return line != null ? line.Substring(7) : "-";
        }

        static string ReadLine(string path)
        {
            // Trim drops the trailing newline of a one-value file; any read error returns null,
            // the same as a missing file.
            try { return File.Exists(path) ? File.ReadAllText(path).Trim() : null; }
            catch (Exception) { return null; }
        }
    }
}
