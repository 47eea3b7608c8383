/*
 * Walks a directory tree looking for a fixed list of file names and collects each match's path
 * with its file version. Before each directory is searched, it pumps the Windows message queue and
 * raises SearchPathChanged so a subscriber can show progress. The exiting flag is passed by ref
 * through every recursive call, so a handler that sets it stops the whole search.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using System.Diagnostics;

namespace HelpMe
{
    public delegate void SearchPathUpdated(string newPath, ref bool exiting);

    public static class FileSearcher
    {
        /// <summary>
        /// Each name is passed as a Directory.GetFiles pattern, once per visited subdirectory.
        /// </summary>
        static string[] searchPattern = new string[]
        {
            "velbetor001.sys",
            "enclib32.dll", "enclib64.dll", @"enclibNet.dll",
            "velbetor004.sys",
            "cntrl32.dll", "cntrl64.dll", @"cntrlNet.dll",
            "devacmm.ocx", "Comdlg32.ocx", "tabctl32.ocx",
            "mscomm32.ocx",
            "velbetor022.sys",
            "velbetor026.sys",
            "lghtlb32.dll", "lghtlb64.dll", @"lghtlbNet.dll",
            "velbetor028.sys",
            "camlib.dll", @"camlibNet.dll",
            "velbetor031.sys",
            "axis.cfg", @"system.cfg",
        };

        /// <summary>
        /// Inside FileSearcher this nested type hides System.IO.FileInfo.
        /// </summary>
        public class FileInfo
        {
            string _path;
            string _fileVersion;

            public string Path
            {
                get { return _path; }
                set { _path = value; }
            }

            public string FileVersion
            {
                get { return _fileVersion; }
                set { _fileVersion = value; }
            }

            public FileInfo(string path, string fileVer)
            {
                _path = path;
                _fileVersion = fileVer;
            }

            public override string ToString()
            {
                return _path + " (File Version: " + _fileVersion + ")";
            }
        }

        /// <summary>
        /// Raised once per directory before it is searched; a handler may set exiting to true to
        /// end the recursion.
        /// </summary>
        public static event SearchPathUpdated SearchPathChanged;

        public static List<FileInfo> FindFiles(string searchDir, ref bool exiting)
        {
            List<FileInfo> foundFiles = new List<FileInfo>();

            // Lets the UI thread handle pending messages, including a cancel request, during the
            // synchronous search.
            Application.DoEvents();

            if (SearchPathChanged != null)
                SearchPathChanged(searchDir, ref exiting);

            if (exiting)
                return foundFiles;

            try
            {
                // Patterns are matched only in subdirectories of searchDir, not in searchDir
                // itself; each subdirectory is then searched recursively below.
                foreach (string dir in Directory.GetDirectories(searchDir))
                {
                    for (int i = 0; i < searchPattern.Length; i++)
                    {
                        try
                        {
                            foreach (string filePath in Directory.GetFiles(dir, searchPattern[i]))
                            {
                                string fileVersion = string.Empty;
                                try
                                {
                                    // Throws for unreadable files, which are recorded with "-";
                                    // FileVersion may also be null.
                                    fileVersion = FileVersionInfo.GetVersionInfo(filePath).FileVersion;
                                }
                                catch (Exception)
                                {
                                    fileVersion = "-";
                                }

                                foundFiles.Add(new FileInfo(filePath, fileVersion));
                            }
                        }
                        catch (Exception)
                        {
                            // Errors such as denied access are skipped, and the search goes on
                            // unless cancelled.
                            if (exiting)
                                return foundFiles;
                        }
                    }

                    // The recursive call shares the same exiting flag, so cancelling deep in the
                    // tree also stops the callers.
                    foundFiles.AddRange(FindFiles(dir, ref exiting));
                }
            }
            catch (Exception)
            {
                if (exiting)
                    return foundFiles;
            }

            return foundFiles;
        }
    }
}
