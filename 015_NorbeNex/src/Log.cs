namespace NorbeNex
{
    public enum LogType { Error, Warning, Message }

    /// <summary>One line of the panel's log: its text and kind.</summary>
    public class Log
    {
        public Log(string str, LogType type)
        {
            Str = str;
            Type = type;
        }

        public string Str { get; }
        public LogType Type { get; }
    }
}
