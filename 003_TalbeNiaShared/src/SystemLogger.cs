/*
 * Static logger that writes through Trace to a file in a log folder under the user's Personal
 * folder. The first WriteLine call starts logging: it creates the single instance, opens a file
 * named by the start time and trims the folder if it has grown too large. The instance's
 * one-minute timer restarts logging in a new file once the date changes. Stop detaches all Trace
 * listeners, so the next WriteLine opens a fresh file. A console window can also be attached as an
 * extra listener.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Security.Permissions;
using System.Text;
using System.Threading;
using System.Timers;
using System.Windows.Forms;

namespace TalbeNia.Shared
{
    public class SystemLogger
    {
        #region Fields

        private static SystemLogger instance;
        private static TextWriterTraceListener _consoleTraceListener;
        private static System.Timers.Timer _timer;
        private static DateTime _startTime;

        private static bool _isConsoleOpen = false;
        private static bool _isLogging = false;

        private static string _logFolderPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\S-NET pro\\LOG\\";
        /// <summary>
        /// Trimming starts only above MaxFolderSize and deletes files until the folder is below
        /// CutdownFolderSize.
        /// </summary>
        private static Int64 MaxFolderSize = 2000000000;        // 2GB
        private static Int64 CutdownFolderSize = 1000000000;    // 1GB

        private static double TimerInterval = 60000;    // 1 min

        public static LogLevel Level = LogLevel.Normal;
        #endregion

        #region Win32 API
        [DllImport("kernel32.dll")]
        static extern bool AllocConsole();

        [DllImport("kernel32.dll")]
        static extern bool FreeConsole();
        #endregion

        #region Enumations
        public enum LogLevel
        {
            Normal,
            Network
        }
        #endregion

        #region Constructors

        private SystemLogger() {
            // Created only once, from Start, so a single timer keeps running for the life of the
            // process even while logging is stopped.
            _timer = new System.Timers.Timer(TimerInterval);
            _timer.Elapsed += new ElapsedEventHandler(_timer_Elapsed);
            _timer.Start();
        }
        #endregion

        #region Methods

        private static void Start()
        {
            #region Pre-set
            if (instance == null)
            {
                instance = new SystemLogger();
            }
            #endregion

            if (_isLogging) return;

            if (!Directory.Exists(_logFolderPath))
            {
                Directory.CreateDirectory(_logFolderPath);
            }

            _startTime = DateTime.Now;
            // The name uses periods instead of colons between hour, minute and second because
            // colons are not allowed in Windows file names.
            string logFileName = _startTime.ToString("yyyy-MM-dd HH.mm.ss") + ".log";

            logFileName = _logFolderPath + logFileName;

            Stream writer = File.Create(logFileName);
            TextWriterTraceListener traceListener = new TextWriterTraceListener(writer);
            // The listener joins the global Trace listeners, so Trace output from anywhere in the
            // process also lands in this file.
            Trace.Listeners.Add(traceListener);
            _isLogging = true;

            AsyncRemoveExpiredFiles removeExpiredFiles = new AsyncRemoveExpiredFiles(SystemLogger.RemoveExpiredFiles);
            removeExpiredFiles.DynamicInvoke(null);
        }

        public static void Stop()
        {
            if (!_isLogging) return;

            Trace.Flush();
            // Afterwards no Trace listener is left, including the console listener and the default
            // one.
            Trace.Listeners.RemoveAt(1);
            Trace.Listeners.Clear();
            _isLogging = false;

            FreeConsole();
        }

        public static void WriteLine(System.Exception e, bool showMessage)
        {
            if (!_isLogging) Start();

            // Line layout: the time, the message, then the stack trace after " Line : ".
            StringBuilder logMessage = new StringBuilder(DateTime.Now.ToString("HH:mm:ss"));
            logMessage.Append("  MESSAGE : ");
            logMessage.Append(e.Message);
            logMessage.Append(" Line : ");
            logMessage.Append(e.StackTrace);

            Trace.WriteLine(logMessage.ToString() + "\r\n");
            Debug.WriteLine(logMessage.ToString());
            Trace.Flush();

            if (showMessage)
            {
                MessageBox.Show(logMessage.ToString());
            }
        }

        public static void WriteLine(string userMessage, bool showMessage)
        {
            if (!_isLogging) Start();

            StackTrace st = new StackTrace();
            // Frame 0 is this method, so frame 1 is the code that called WriteLine, and frame 2,
            // when present, is that caller's caller.
            StackFrame sf = st.GetFrame(1);
            
            StringBuilder logMessage = new StringBuilder(DateTime.Now.ToString("HH:mm:ss"));

            logMessage.Append(sf.GetFileName());
            logMessage.Append(" : ");
            logMessage.Append(userMessage);
            logMessage.Append(" --- ");
            // An unnamed thread contributes nothing, leaving just " [" before the method name.
            logMessage.Append(Thread.CurrentThread.Name + " [");
            logMessage.Append(sf.GetMethod().Name + "] ");
            if(st.FrameCount > 2)
            {
                logMessage.Append("[" + st.GetFrame(2).GetMethod().Name + "]");
            }

            Trace.WriteLine(logMessage.ToString() + "\n");
            Trace.Flush();

            if (showMessage)
            {
                MessageBox.Show(logMessage.ToString());
            }
        }

        public static void OpenConsole()
        {
            AllocConsole();
            // Console output is added as a second Trace target beside the log file.
            _consoleTraceListener = new TextWriterTraceListener(Console.Out);
            Trace.Listeners.Add(_consoleTraceListener);
            _isConsoleOpen = true;
        }

        public static void CloseConsole()
        {
            SystemLogger.FreeConsole();
            Trace.Listeners.Remove(_consoleTraceListener);
            _isConsoleOpen = false;
        }

        /// <summary>
        /// Remove expired log files
        /// </summary>
        private delegate void AsyncRemoveExpiredFiles();
        private static void RemoveExpiredFiles()
        {
            // 현재 log 폴더의 크기가 MaxFolderSize 이상일때, 폴더의 크기가 CutdownFolderSize 보다 작아질때까지 파일 삭제
            if (SystemLogger.GetFolderSize(SystemLogger._logFolderPath) <= SystemLogger.MaxFolderSize) return;

            // Files are deleted in the order the directory listing returns them. A file that
            // cannot be deleted, such as one still open, is skipped, and the folder size is
            // measured again after every attempt.
            string[] files = Directory.GetFileSystemEntries(SystemLogger._logFolderPath, "*.log");

            foreach (string file in files)
            {
                try
                {
                    File.Delete(file);
                }
                catch
                {
                }

                // For example, a folder at 2.1 GB loses files one by one until it falls below 1
                // GB.
                if (SystemLogger.GetFolderSize(SystemLogger._logFolderPath) < SystemLogger.CutdownFolderSize)
                    break;
            }
        }

        /// <summary>
        /// Sums the lengths of all files directly in the folder, whatever their extension;
        /// subfolders are not counted.
        /// </summary>
        private static Int64 GetFolderSize(String folderPath)
        {
            Int64 folderSize = 0;
            DirectoryInfo directoryInfo = new DirectoryInfo(folderPath);

            FileInfo[] files = directoryInfo.GetFiles();

            foreach (FileInfo file in files)
            {
                folderSize += file.Length;
            }

            return folderSize;
        }
        /// <summary>
        /// Runs on a timer thread every minute. When logging started on an earlier day it stops and
        /// restarts logging, so a new file opens within about a minute of midnight.
        /// </summary>
        private void _timer_Elapsed(object sender, ElapsedEventArgs e)
        {
            if (!_isLogging) return;

            if (_startTime.Date != DateTime.Today)
            {
                SystemLogger.Stop();
                SystemLogger.Start();
            }
        }
        #endregion
    }
}
