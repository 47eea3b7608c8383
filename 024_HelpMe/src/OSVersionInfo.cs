/*
 * Reports the operating system as text through static properties, each computed anew on every
 * read: the name comes from /etc/os-release when present and from the runtime's platform
 * otherwise, while word size, version string and service pack come from the runtime.
 */
using System;
using System.IO;
using System.Linq;

namespace HelpMe
{
    /// <summary>The operating system's name, edition, word size, version and service pack.</summary>
    public static class OSVersionInfo
    {
        public static string Name
        {
            get
            {
                // A Linux system names itself in os-release; elsewhere the runtime's platform name.
                string pretty = File.Exists("/etc/os-release")
                    ? File.ReadLines("/etc/os-release").FirstOrDefault(l => l.StartsWith("PRETTY_NAME=")) : null;
                // Cutting the 12 characters of PRETTY_NAME= and trimming quotes turns
                // PRETTY_NAME="Example OS 2" into Example OS 2; without that line the platform
                // name is used.
                return pretty != null ? pretty.Substring(12).Trim('"') : Environment.OSVersion.Platform.ToString();
            }
        }

        public static string Edition
        {
            get { return Environment.OSVersion.Platform.ToString(); }
        }

        public static string OSBits
        {
            get { return Environment.Is64BitOperatingSystem ? "64 bit" : "32 bit"; }
        }

        public static string VersionString
        {
            get { return Environment.OSVersion.VersionString; }
        }

        public static string ServicePack
        {
            // An empty service pack string reads as None.
            get { return Environment.OSVersion.ServicePack == "" ? "None" : Environment.OSVersion.ServicePack; }
        }
    }
}
