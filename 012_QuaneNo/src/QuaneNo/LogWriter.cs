using System;
using System.IO;

namespace QuaneNo
{
    /// <summary>
    /// Appends the rule run's messages to the log file chosen on the rule page; without a log
    /// file nothing is written.
    /// </summary>
    internal static class LogWriter
    {
        /// <summary>
        /// Writes message to logFile, after the current time when withTime is set, and ends the
        /// line when newLine is set (so the next message continues the line otherwise).
        /// </summary>
        internal static void LogWrite(string logFile, string message, bool withTime, bool newLine)
        {
            if (string.IsNullOrEmpty(logFile))
                return;
            try
            {
                string text = (withTime ? DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + " " : "") + message + (newLine ? Environment.NewLine : "");
                File.AppendAllText(logFile, text);
            }
            catch (IOException)
            {
            }
            catch (UnauthorizedAccessException)
            {
            }
        }
    }
}
