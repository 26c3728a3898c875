using System;
using System.Collections.Generic;

namespace TriangleNet.Log
{
    /// <summary>A message of the log, with its time and level.</summary>
    internal class LogItem : ILogItem
    {
        public LogItem(LogLevel level, string message, string info)
        {
            Time = DateTime.Now;
            Level = level;
            Message = message;
            Info = info;
        }

        public DateTime Time { get; }
        public LogLevel Level { get; }
        public string Message { get; }
        public string Info { get; }
    }

    /// <summary>
    /// The log kept in memory. Verbose messages are kept only when Verbose is on.
    /// </summary>
    internal class SimpleLog : ILog<LogItem>
    {
        private readonly List<LogItem> log = new List<LogItem>();

        public static bool Verbose_On { get; set; }

        public IList<LogItem> Data
        {
            get { return log; }
        }

        public LogLevel Level
        {
            get { return LogLevel.Info; }
        }

        public void Add(LogItem item)
        {
            log.Add(item);
        }

        public void Clear()
        {
            log.Clear();
        }

        public void Info(string message)
        {
            Add(new LogItem(LogLevel.Info, message, ""));
        }

        public void Info(string message, string info)
        {
            Add(new LogItem(LogLevel.Info, message, info));
        }

        public void Verbose(string message)
        {
            if (Verbose_On)
                Info(message);
        }

        public void Warning(string message, string info)
        {
            Add(new LogItem(LogLevel.Warning, message, info));
        }

        public void Error(string message, string info)
        {
            Add(new LogItem(LogLevel.Error, message, info));
        }
    }
}
