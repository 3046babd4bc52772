/*
 * Starts a single-instance Windows Forms app and gives the rest of the program static access to a
 * shared SQLite connection, a log file and folder paths kept under the user's application data,
 * one folder per major version. Main checks a named mutex, makes sure the Updates folder exists,
 * runs the main form, and closes the shared connection once the form exits. The connection is
 * opened on first read from ApplicationFolder and DBName, so DBName must be set before that first
 * read. Later changes to DBName do not reopen it.
 */
using System;
using System.Collections.Concurrent;
using System.Data.SQLite;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;

namespace FEx
{
    static class Program
    {
        /// <summary>
        /// Created lazily by the Connection getter and closed only after Application.Run returns in
        /// Main.
        /// </summary>
        private static SQLiteConnection connection = null;

        public static string UpdateFolder;
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [STAThread]
        static void Main()
        {
            bool isFirstInstance;

            // isFirstInstance comes back false when a mutex with this name already exists, such as
            // one held by another running copy. The static field keeps the mutex referenced for
            // the whole run.
            mutex = new Mutex(true, "FEx", out isFirstInstance);

            if (!isFirstInstance)
            {
                // Exit the application
                return;
            }
            UpdateFolder = CreateUpdatesDirectory();
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new Mainframe());

            // Runs only after the main form has closed, so the shared connection stays open for
            // the app's lifetime.
            if (connection != null)
                connection.Close();
        }
        private static Mutex mutex = null;
        private static string currentDB= String.Empty;

        public static string DBName
        {
            get { return currentDB; }
            set { currentDB = value; }
        }
        
        public static string InvoicesFolder
        {
            get
            {
                return CompanyData.Company.FilePath;
            }
        }

        public static string CloudFolder
        {
            get
            {
                return CompanyData.Company.CloudPath;
            }
        }

        public static void Log(string message)
        {
            // Writes the timestamp and a star line, then the message, then a closing star line,
            // each followed by a newline.
            string data = string.Format("{1} *******************************************{0}{2}{0}**************************************{0}", Environment.NewLine, DateTime.Now, message);
            try
            {
                // Any failure while creating the folder or appending is swallowed, so logging
                // never throws to the caller.
                if (!Directory.Exists(@"c:\temp"))
                    Directory.CreateDirectory(@"c:\temp");

                File.AppendAllText(@"c:\temp\fex.log", data);
            }
            catch
            {
               }
        }

        public static void Log(Exception ex)
        {
            string data = "";
            if (ex != null)
            {
                // Same layout as the string overload, with the stack trace on its own line after
                // the message.
                data = string.Format("{1} *******************************************{0}{2}{0}{3}{0}**************************************{0}", Environment.NewLine, DateTime.Now, ex.Message, ex.StackTrace);
                try
                {
                    if (!Directory.Exists(@"c:\temp"))
                        Directory.CreateDirectory(@"c:\temp");

                    File.AppendAllText(@"c:\temp\fex.log", data);
                }
                catch
                {
                }

            }
            else
            {
                // A null exception is recorded through the string overload instead.
                data = "Loging null exception" + Environment.NewLine;
                Log(data);
            }

        }
        public static bool HasMultipleDB
        {
            get
            {
                try
                {
                    // True only when the version folder holds two or more .sqlite files. If
                    // listing fails, the error is logged and true is returned.
                    if (Directory.GetFiles(ApplicationFolder, "*.sqlite").Length > 1)
                        return true;

                    return false;
                }
                catch (Exception ex)
                {
                    Program.Log(ex);
                    return true;
                }
            }
        }

        public static SQLiteConnection Connection
        {
            get
            {
                try
                {
                    // On first use a missing database file is created empty before opening. Any
                    // exception is logged and the getter returns null.
                    if (connection == null)
                    {
                        string DBpath = Path.Combine(ApplicationFolder, DBName);
                        if (!File.Exists(DBpath))
                        {
                            SQLiteConnection.CreateFile(DBpath);
                        }
                        connection = new SQLiteConnection("Data Source=" + DBpath + ";Version=3;");
                        connection.Open();
                    }
                    return connection;
                }
                catch (Exception ex)
                {
                    Program.Log(ex);
                }
                return null;
            }        
        }

        public static string CreateUpdatesDirectory()
        {
            string appVersion = "v" + Assembly.GetExecutingAssembly().GetName().Version.Major.ToString();
            // For major version 3 this is ApplicationData\FEx\v3\Updates\, with a trailing
            // separator.
            string updatesFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "FEx", appVersion, "Updates\\");
            if (!Directory.Exists(updatesFolder))
                Directory.CreateDirectory(updatesFolder);

            return updatesFolder;
        }
        public static string ApplicationFolder
        {
            get
            {
                // Same version folder that holds the Updates folder. It is created on any read
                // that finds it missing.
                string appVersion = "v" + Assembly.GetExecutingAssembly().GetName().Version.Major.ToString();
                string projectFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "FEx", appVersion);
                if (!Directory.Exists(projectFolder))
                    Directory.CreateDirectory(projectFolder);
                return projectFolder;
            }
        }
    }
}
