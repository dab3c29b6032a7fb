/*
 * Waits for a signal file named STARTSINC.TXT to appear in a shared data directory, then launches
 * BELLATRO.EXE from this program's own folder with the -resume argument. SetDebugMode must run
 * first because it picks that directory: a sibling GWSINCDATA folder when Develop.txt sits beside
 * the executable, otherwise BELLATRO under the common application data folder. The signal file is
 * deleted before waiting, so only a file created after startup triggers the launch, and it is
 * deleted again afterwards.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.IO;
using System.Threading;

namespace SINCRESTART
{
    [StandardModule]
    internal sealed class Module1
    {
        static string ApplicationCommonDataDir;
        static bool v_DebugMode = true;
        [STAThread]
        public static void Main()
        {
            SetDebugMode();
            try
            {
                File.Delete(ApplicationCommonDataDir + "STARTSINC.TXT");
            }
            catch (Exception)
            {
            }
            // Polls once a second with no timeout, so the program stays here until the file
            // appears.
            while (!File.Exists(ApplicationCommonDataDir + "STARTSINC.TXT"))
                Thread.Sleep(1000);
            try
            {
                Console.Write(Path.Combine(GetConsolePath(), "BELLATRO.EXE") + " -resume");
                // Passing false and -1 starts the process without waiting for it to exit; any
                // launch failure is swallowed.
                Interaction.Shell(Path.Combine(GetConsolePath(), "BELLATRO.EXE") + " -resume", AppWinStyle.MaximizedFocus, false, -1);
            }
            catch (Exception)
            {
            }
            try
            {
                File.Delete(ApplicationCommonDataDir + "STARTSINC.TXT");
            }
            catch (Exception)
            {
            }
        }

        public static string GetConsolePath()
        {
            // Trimming the trailing separator lets SetDebugMode append paths that begin with a
            // backslash without doubling it.
            return AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar);
        }

        public static void SetDebugMode()
        {
            if (Microsoft.VisualBasic.FileIO.FileSystem.FileExists(GetConsolePath() + "\\Develop.txt"))
            {
                DebugMode = true;
            }
            else
            {
                DebugMode = false;
            }
            if (DebugMode)
            {
                ApplicationCommonDataDir = GetConsolePath() + "\\..\\GWSINCDATA\\";
            }
            else
            {
                ApplicationCommonDataDir = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + @"\BELLATRO\";
            }
        }
        public static bool DebugMode
        {
            get
            {
                return v_DebugMode;
            }
            set
            {
                v_DebugMode = value;
            }
        }
    }
}
