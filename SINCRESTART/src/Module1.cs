using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Diagnostics;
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
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception ex2 = ex;
                ProjectData.ClearProjectError();
            }
            while (!File.Exists(ApplicationCommonDataDir + "STARTSINC.TXT"))
                Thread.Sleep(1000);
            try
            {
                Console.Write(Path.Combine(GetConsolePath(), "BELLATRO.EXE") + " -resume");
                Interaction.Shell(Path.Combine(GetConsolePath(), "BELLATRO.EXE") + " -resume", AppWinStyle.MaximizedFocus, false, -1);
            }
            catch (Exception ex3)
            {
                ProjectData.SetProjectError(ex3);
                Exception ex4 = ex3;
                ProjectData.ClearProjectError();
            }
            try
            {
                File.Delete(ApplicationCommonDataDir + "STARTSINC.TXT");
            }
            catch (Exception ex5)
            {
                ProjectData.SetProjectError(ex5);
                Exception ex6 = ex5;
                ProjectData.ClearProjectError();
            }
        }

        public static string GetConsolePath()
        {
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
