// Stand-in for List & Label 23 (evrilix.ListLabel23): the engine's logging contract and its default
// logger, which writes to the .NET trace listeners.
using System;
using System.Diagnostics;
using System.Globalization;

namespace evrilix.ListLabel23
{
    public enum LogCategory
    {
        Api,
        DataProvider,
        Net,
        Other
    }

    public enum LogLevels
    {
        Debug,
        Info,
        Warn,
        Error
    }

    /// <summary>Receives the engine's log messages, formatted as with string.Format.</summary>
    public interface ILlLogger
    {
        void Debug(LogCategory category, string format, params object[] args);
        void Info(LogCategory category, string format, params object[] args);
        void Warn(LogCategory category, string format, params object[] args);
        void Error(LogCategory category, string format, params object[] args);
        bool WantOutput(LogLevels level, LogCategory category);
    }

    public static class LoggingHelper
    {
        /// <summary>The logger used when none was handed in: writes warnings and errors to the trace listeners.</summary>
        public static ILlLogger LlCoreDebugOutputLogger { get; } = new TraceLogger();

        /// <summary>Logs an exception with its inner exceptions as errors.</summary>
        public static void LogExceptionDetails(Exception exception, ILlLogger logger)
        {
            for (Exception e = exception; e != null; e = e.InnerException)
                logger.Error(LogCategory.Other, "{0}: {1}\r\n{2}", e.GetType().FullName, e.Message, e.StackTrace);
        }

        private sealed class TraceLogger : ILlLogger
        {
            public void Debug(LogCategory category, string format, params object[] args) => Write(LogLevels.Debug, category, format, args);
            public void Info(LogCategory category, string format, params object[] args) => Write(LogLevels.Info, category, format, args);
            public void Warn(LogCategory category, string format, params object[] args) => Write(LogLevels.Warn, category, format, args);
            public void Error(LogCategory category, string format, params object[] args) => Write(LogLevels.Error, category, format, args);
            public bool WantOutput(LogLevels level, LogCategory category) => level >= LogLevels.Warn;

            private void Write(LogLevels level, LogCategory category, string format, object[] args)
            {
                if (!WantOutput(level, category))
                    return;
                string text = args == null || args.Length == 0 ? format : string.Format(CultureInfo.InvariantCulture, format, args);
                Trace.WriteLine(level + " [" + category + "] " + text, "List & Label");
            }
        }
    }
}
