// Stand-in for the DotScale OCX's ProgramSettings: keeps program and user settings (in memory,
// per process, as the registry would), and first asks the host through the settings events,
// whose handlers may answer (handled = true) instead of the store.
using System.Collections.Generic;
using System.Runtime.InteropServices;
using DotScaleOCX;

namespace DotScaleServer
{
    [ComVisible(true), ClassInterface(ClassInterfaceType.None), Guid("8632DFE0-B2DD-4A92-82DF-7C0377737E01")]
    public class ProgramSettings : ConnectionPointContainer, _ProgramSettings
    {
        static readonly Dictionary<string, string> program = new Dictionary<string, string>(), user = new Dictionary<string, string>();

        public ProgramSettings() : base(typeof(__ProgramSettings).GUID) { }

        static string Key(params object[] parts) { return string.Join("\\", parts); }

        static string Get(Dictionary<string, string> store, string key, string defaultValue, string value, bool handled)
        {
            if (handled) return value;
            lock (store) return store.TryGetValue(key, out string v) ? v : defaultValue;
        }

        static int Save(Dictionary<string, string> store, string key, string value, int retval, bool handled)
        {
            if (handled) return retval;
            lock (store) store[key] = value;
            return 1;
        }

        public string GetSetting(string keyPath, string subKey, string defaultValue)
        {
            string value = defaultValue; bool handled = false;
            foreach (var s in Events.Sinks<__ProgramSettings>()) s.GetSetting(keyPath, subKey, defaultValue, ref value, ref handled);
            return Get(program, Key(keyPath, subKey), defaultValue, value, handled);
        }

        public string GetUserSetting(string keyPath, string subKey, string defaultValue)
        {
            string value = defaultValue; bool handled = false;
            foreach (var s in Events.Sinks<__ProgramSettings>()) s.GetUserSetting(keyPath, subKey, defaultValue, ref value, ref handled);
            return Get(user, Key(keyPath, subKey), defaultValue, value, handled);
        }

        public string GetIndexedSetting(string keyPath, string subKey, string subKeySuffix, string listName, int index, string defaultValue)
        {
            string value = defaultValue; bool handled = false;
            foreach (var s in Events.Sinks<__ProgramSettings>()) s.GetIndexedSetting(keyPath, subKeySuffix, listName, index, defaultValue, ref value, ref handled);
            return Get(program, Key(keyPath, subKey + subKeySuffix, listName, index), defaultValue, value, handled);
        }

        public int SaveSetting(string keyPath, string subKey, string value)
        {
            int retval = 0; bool handled = false;
            foreach (var s in Events.Sinks<__ProgramSettings>()) s.SaveSetting(keyPath, subKey, value, ref retval, ref handled);
            return Save(program, Key(keyPath, subKey), value, retval, handled);
        }

        public int SaveUserSetting(string keyPath, string subKey, string value)
        {
            int retval = 0; bool handled = false;
            foreach (var s in Events.Sinks<__ProgramSettings>()) s.SaveUserSetting(keyPath, subKey, value, ref retval, ref handled);
            return Save(user, Key(keyPath, subKey), value, retval, handled);
        }

        public int SaveIndexedSetting(string keyPath, string subKey, string subKeySuffix, string listName, int index, string value)
        {
            int retval = 0; bool handled = false;
            foreach (var s in Events.Sinks<__ProgramSettings>()) s.SaveIndexedSetting(keyPath, subKeySuffix, listName, index, value, ref retval, ref handled);
            return Save(program, Key(keyPath, subKey + subKeySuffix, listName, index), value, retval, handled);
        }
    }
}
