/*
 * Writes errors and messages to text files under DefaultPaths.LogsPath, in one folder per
 * assembly, after optionally showing them in a WPF message box. Both LogFile overloads pass each
 * piece of an entry to Write, which opens the file, appends and closes it on every call. Each file
 * is named after the assembly plus the two-digit day of the month, so the names repeat every
 * month. Write restarts any file whose creation date is before today.
 */
using System;
using System.Reflection;
using System.Windows;
using System.IO;
using System.Diagnostics;


namespace Elvelix.Tools
{
    public enum LogType
    {
        Errore,
        Messaggio,
        TXT,
        LogSpecificNetwork,
        CANC_File,
        None,
        // Names used by SqlServerService, joined to the value that means the same. TXT, File,
        // LogSpecificNetwork, CANC_File and None write the file without extension.
        Error = Errore, ERROR = Errore, Exception = Errore, ApplicationError = Errore,
        INFORMATION = Messaggio, File = TXT
    }

    public static class Logs
    {
        #region private static void Write(String message, Assembly assembly, LogType logType = LogType.Errore)
        private static void Write(String message, Assembly assembly, LogType logType = LogType.Errore)
        {
            // Any failure in here is caught and dropped, for example a folder that cannot be
            // created or a locked file. The message is then lost and the caller is not told.
            try
            {
                String finalPath = DefaultPaths.LogsPath();

                if (!Directory.Exists(finalPath))
                    Directory.CreateDirectory(finalPath);

                finalPath = finalPath + "\\" + assembly.GetName().Name;

                if (!Directory.Exists(finalPath))
                    Directory.CreateDirectory(finalPath);

                // Example: an assembly named "Tools" that logs an Errore on the 7th writes to
                // LogsPath\Tools\Tools07.err.
                String fileName = assembly.GetName().Name + DateTime.Now.ToString("dd");

                switch(logType)
                {
                    case LogType.Errore:
                        fileName += ".err";
                        break;
                    case LogType.Messaggio:
                        fileName += ".log";
                        break;
                    default:
                        break;
                }

                // A new file starts with a header that names the assembly, its version and the
                // time the file was created.
                if (!File.Exists(finalPath + "\\" + fileName))
                {
                    using (StreamWriter sw = new StreamWriter(finalPath + "\\" + fileName, true))
                    {
                        sw.WriteLine("*** " + assembly.GetName().Name + " - ver." + assembly.GetName().Version.ToString() + " ***");
                        sw.WriteLine("*** Nuovo File Log Creato il " + DateTime.Now.ToString("dd/MM/yyyy") + " alle " + DateTime.Now.ToString("HH:mm") + " ***");
                        sw.WriteLine();
                    }
                }
                else
                {
                    DateTime creationTime = File.GetCreationTime(finalPath + "\\" + fileName);

                    // Both dates are compared as yyyyMMdd integers, so only the calendar day
                    // counts. A file made earlier today is kept; a file from any earlier day, such
                    // as the same day number last month, is replaced.
                    if (int.Parse(creationTime.ToString("yyyyMMdd")) < int.Parse(DateTime.Now.ToString("yyyyMMdd")))
                    {
                        // The file is deleted and recreated under the same name. Windows can keep
                        // the earlier creation time for a file recreated that fast, so the
                        // creation time is set again once the new file is written.
                        File.Delete(finalPath + "\\" + fileName);

                        using (StreamWriter sw = new StreamWriter(finalPath + "\\" + fileName, true))
                        {
                            sw.WriteLine("*** " + assembly.GetName().Name + " - ver." + assembly.GetName().Version.ToString() + " ***");
                            sw.WriteLine("*** Nuovo File Log Creato il " + DateTime.Now.ToString("dd/MM/yyyy") + " alle " + DateTime.Now.ToString("HH:mm") + " ***");
                            sw.WriteLine();
                        }

                        File.SetCreationTime(finalPath + "\\" + fileName, DateTime.Now);
                    }
                }

                // The entry is appended on its own line, stamped to the minute, after any header
                // written above it.
                using (StreamWriter sw = new StreamWriter(finalPath + "\\" + fileName, true))
                {
                    sw.WriteLine(DateTime.Now.ToString("yyyy-MM-dd HH:mm") + " - " + message);
                }
            }
            catch (Exception)
            {
            }
        }
        #endregion

        #region public static void LogFile(Exception exception, bool showMessageBox, Assembly assembly, LogType logType = LogType.Errore)
        /// <summary>
        /// Extension method that logs the message and stack trace of the exception and of its
        /// direct InnerException only. Each piece is a separate Write call, so each lands on its
        /// own stamped line.
        /// </summary>
        public static void LogFile(this Exception exception, bool showMessageBox, Assembly assembly, LogType logType = LogType.Errore)
        {
            if (showMessageBox) 
            {
                // Aliases of Errore, such as Error or Exception, also get the "Errore" caption and
                // hand icon; every other type gets "Avviso".
                if (logType == LogType.Errore)
                    MessageBox.Show(exception.Message, "Errore", MessageBoxButton.OK, MessageBoxImage.Hand);
                else
                    MessageBox.Show(exception.Message, "Avviso", MessageBoxButton.OK, MessageBoxImage.Exclamation);
            }

            Write("User: " + Environment.MachineName + " / " + Environment.UserName + " - " + exception.Message, assembly, logType);

            if (exception.StackTrace != null)
                Write(exception.StackTrace.ToString(), assembly, logType);

            if (exception.InnerException != null)
            {
                Write("User: " + Environment.MachineName + " / " + Environment.UserName + " - " + exception.InnerException.Message, assembly, logType);

                if (exception.InnerException.StackTrace != null)
                    Write(exception.InnerException.StackTrace.ToString(), assembly, logType);
            }
        }
        #endregion

        #region public static void LogFile(String message, bool showMessageBox, Assembly assembly, LogType logType = LogType.Errore)
        public static void LogFile(String message, bool showMessageBox, Assembly assembly, LogType logType = LogType.Errore)
        {
            if (showMessageBox) 
            {
                if (logType == LogType.Errore)
                    MessageBox.Show(message, "Errore", MessageBoxButton.OK, MessageBoxImage.Hand);
                else
                    MessageBox.Show(message, "Avviso", MessageBoxButton.OK, MessageBoxImage.Exclamation);
            }

            Write("User: " + Environment.MachineName + " / " + Environment.UserName + " - " + message, assembly, logType);

            // The trace is captured here, so its first frame is this LogFile method and the
            // caller's frames follow it.
            StackTrace st = new StackTrace();

            Write(st.ToString(), assembly, logType);
        }
        #endregion
    }
}
