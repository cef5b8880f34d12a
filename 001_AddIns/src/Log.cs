/*
 * Writes log entries as plain text to a monthly file in the roaming application data folder,
 * through one named trace listener. Entries list the add-in type and status, a title and value,
 * and each usable record from any extra enumerables. The general and verbose writers only write
 * when logging is enabled in settings; exception logging writes whether or not it is. Helpers also
 * build fixed-width debug lines that start with the Office process name.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Text;

namespace AddIns
{
    public class Log
    {
        /// <summary>
        /// A negative width left-aligns and pads with spaces, so "Debug" becomes "Debug" followed
        /// by seven spaces.
        /// </summary>
        private static readonly string AppFormat = "{0,-12}";
        private static readonly string EventTypeFormat = "{0,-12}";
        /// <summary>
        /// Pads the ID to 50 characters, then appends the second and third arguments.
        /// </summary>
        private static readonly string IDValueFormat = "{0,-50}{1}{2}";
        private static readonly string DebugString = "Debug";

        public static void WriteVerboseLog(string title)
        {
            WriteVerboseLog(title, string.Empty);
        }
        public static void WriteVerboseLog(string title, string value, params IEnumerable[] extraValues)
        {
            WriteVerboseLog(DateTime.Now, title, value, extraValues);
        }

        /// <summary>
        /// Builds the entry line by line: add-in type, status, title, value, then every record from
        /// each extra list that passes IsConstructed, written with ToString.
        /// </summary>
        public static void WriteVerboseLog(DateTime start, string title, string value, params IEnumerable[] extraValues)
        {
            if (AddInManager.Settings.EnableLogging)
            {
                var messages = new List<string>();
                messages.Add(string.Format("Add-In Type: {0}", AddInManager.AddInType));
                messages.Add(string.Format("Status: {0}", AddInManager.Status));
                messages.Add(title);
                messages.Add(value);
                if (extraValues.HasItems())
                {
                    foreach(var list in extraValues)
                    {
                        foreach(var record in list)
                        {
                            if (record.IsConstructed())
                                messages.Add(record.ToString());
                        }
                    }
                    
                 }
                WriteThisLog(start, DateTime.Now, string.Join(Environment.NewLine, messages));
            }
        }

        /// <summary>
        /// Same body as the verbose writer. The caller supplies start, so the entry header shows
        /// the span from start to the moment of writing.
        /// </summary>
        public static void WriteLog(DateTime start, string title, string value, params IEnumerable[] extraValues)
        {
            if (AddInManager.Settings.EnableLogging)
            {
                var messages = new List<string>();
                messages.Add(string.Format("Add-In Type: {0}", AddInManager.AddInType));
                messages.Add(string.Format("Status: {0}", AddInManager.Status));
                messages.Add(title);
                messages.Add(value);
                if (extraValues.HasItems())
                {
                    foreach (var list in extraValues)
                    {
                        foreach (var record in list)
                        {
                            if (record.IsConstructed())
                                messages.Add(record.ToString());
                        }
                    }
                }
                WriteThisLog(start, DateTime.Now, string.Join(Environment.NewLine, messages));
            }
        }

        public static void WriteLog(Exception e, string title, params IEnumerable[] extraValues)
        {
            WriteLogs(e, title, extraValues);
        }
        public static void WriteLog(Exception e)
        {
            WriteLogs(e, string.Empty);
        }
        /// <summary>
        /// Exception entries add the add-in description and auth type, then the stack trace, then
        /// every message down the inner-exception chain. The EnableLogging setting is not checked
        /// here.
        /// </summary>
        private static void WriteLogs(Exception e, string extraValuesMessage, params IEnumerable[] extraValues)
        {
            List<string> messages = new List<string>();
            messages.Add("Add-In: " + Util.AddInUtil.GetAddinDescription());
            messages.Add(string.Format("Add-In Type: {0}", AddInManager.AddInType));
            messages.Add(string.Format("Auth Type: {0}", AddInManager.Settings.AuthType));
            messages.Add(string.Format("Status: {0}", AddInManager.Status));
            // An empty or whitespace message is skipped, which is what WriteLog(Exception) passes.
            if (extraValuesMessage.IsNotNullOrWhitespace())
                messages.Add(extraValuesMessage);
            if (extraValues.HasItems())
            {
                foreach (var list in extraValues)
                {
                    foreach (var record in list)
                    {
                        if (record.IsConstructed())
                            messages.Add(record.ToString());
                    }
                }
            }
            messages.Add(e.StackTrace);
            messages.Add(GetRecursiveExceptionMessage(e));
            WriteThisLog(DateTime.Now, DateTime.Now, string.Join(Environment.NewLine, messages));
        }

        private static void WriteThisLog(DateTime start, DateTime end, string message)
        {
            // The header shows the full start time and only the end time of day. The "ff" part is
            // hundredths of a second.
            string messageToWrite = start.ToString("yyyy-MM-dd HH:mm:ss:ff") + " to " + end.ToString("HH:mm:ss:ff");
            messageToWrite += Environment.NewLine + message + Environment.NewLine;

            Directory.CreateDirectory(Constants.Files.USIRoamingAppDataPath);

            // Only the month number goes into the name, so March logs go to "USI_LOGS 3.log"
            // whatever the year.
            var logFilePath = Path.Combine(Constants.Files.USIRoamingAppDataPath, $"USI_LOGS {DateTime.Now.Month.ToString()}.log");
            if (!File.Exists(logFilePath))
            { File.Create(logFilePath).Dispose(); }
            // The listener is added once under this name and reused by later writes in the same
            // process.
            if (Trace.Listeners["USI_LOG"] == null)
                Trace.Listeners.Add(new TextWriterTraceListener(logFilePath, "USI_LOG"));

            Trace.Listeners["USI_LOG"].WriteLine(messageToWrite);
            // Flushing after each entry puts it on disk at once instead of waiting for the
            // listener's buffer.
            Trace.Listeners["USI_LOG"].Flush();
        }

        /// <summary>
        /// Joins the outer message and each inner message in turn, one per line, e.g. a wrapper
        /// around an IOException gives two lines.
        /// </summary>
        private static string GetRecursiveExceptionMessage(Exception e)
        {
            string message = e.Message;
            if (e.InnerException != null)
                message += Environment.NewLine + GetRecursiveExceptionMessage(e.InnerException);
            return message;
        }

        /// <summary>
        /// The prefix is the process name padded to 12, then "Debug" padded to 12. Any formatting
        /// error goes to debug output and the partly built prefix is returned.
        /// </summary>
        private static StringBuilder GetDebugMessage_SB(Constants.OfficeApplication aintOfficeApplication)
        {
            StringBuilder aobjMessage_SB = new StringBuilder();
            try
            {
                aobjMessage_SB.AppendFormat(AppFormat, GetOfficeApplicationName());
                aobjMessage_SB.AppendFormat(EventTypeFormat, DebugString);
            }
            catch (Exception err)
            {
                Debug.Write(err.ToString());
            }
            return aobjMessage_SB;
        }

        private static StringBuilder GetDebugMessageFormat_SB(Constants.OfficeApplication aintOfficeApplication, string astrFormat, params object[] aobjValues)
        {
            StringBuilder aobjConcatenatedMessage_SB = GetDebugMessage_SB(aintOfficeApplication);
            // Values are appended only when both a format and at least one value are given;
            // otherwise just the prefix is returned.
            if (!string.IsNullOrEmpty(astrFormat) && aobjValues.Length > 0)
                aobjConcatenatedMessage_SB.AppendFormat(astrFormat, aobjValues);
            return aobjConcatenatedMessage_SB;
        }
        private static StringBuilder GetDebugMessage_SB(Constants.OfficeApplication aintOfficeApplication, string astrID, object aobjValue)
        {
            // A null value becomes an empty string, so the line ends right after the 50-character
            // padded ID.
            return GetDebugMessageFormat_SB(aintOfficeApplication, IDValueFormat, astrID, string.Empty, aobjValue == null ? string.Empty : aobjValue.ToString());
        }
        public static string GetDebugMessage(string astrID, object aobjValue)
        {
            return GetDebugMessage_SB(USIOffice.OfficeApplication, astrID, aobjValue).ToString();
        }
        public static string GetDebugMessage(Constants.OfficeApplication aintOfficeApplication, string astrID, object aobjValue)
        {
            return GetDebugMessage_SB(aintOfficeApplication, astrID, aobjValue).ToString();
        }

        /// <summary>
        /// Maps the three known applications to their executable names; any other value is written
        /// as its enum name.
        /// </summary>
        private static string GetOfficeApplicationName()
        {
            switch (USIOffice.OfficeApplication)
            {
                case Constants.OfficeApplication.Excel:
                    return "EXCEL.EXE";
                case Constants.OfficeApplication.Word:
                    return "WINWORD.EXE";
                case Constants.OfficeApplication.Outlook:
                    return "OUTLOOK.exe";
                default:
                    return USIOffice.OfficeApplication.ToString();
            }
        }
    }
}
