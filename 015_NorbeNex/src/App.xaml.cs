/*
 * Builds the program's version text from the executing assembly's version number.
 */
using System.Reflection;
using System.Windows;

namespace NorbeNex
{
    public partial class App : Application
    {
        /// <summary>The program's version, "major.minor.build".</summary>
        public static string GetVersionString()
        {
            System.Version v = Assembly.GetExecutingAssembly().GetName().Version;
            // Revision is dropped: Major 1, Minor 4, Build 2, Revision 9 gives "1.4.2".
            return v.Major + "." + v.Minor + "." + v.Build;
        }
    }
}
