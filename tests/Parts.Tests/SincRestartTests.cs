/*
 * Runs sincrestart.exe under mono in a throwaway directory and checks that it waits for
 * STARTSINC.TXT in the sibling GWSINCDATA folder, then relaunches BELLATRO.EXE with -resume and
 * deletes that file.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Threading;
using Xunit;

namespace BellaTroParts.Tests
{
    public class SincRestartTests
    {
        [Fact]
        public void RelaunchesTheProgramWithResumeOnceStartSincAppears()
        {
            string root = Path.Combine(Path.GetTempPath(), "bellatro-sinc-" + Guid.NewGuid().ToString("N"));
            string app = Path.Combine(root, "app");
            string data = Path.Combine(root, "GWSINCDATA");
            Directory.CreateDirectory(app);
            Directory.CreateDirectory(data);
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sincrestart.exe"), Path.Combine(app, "sincrestart.exe"));
            File.WriteAllText(Path.Combine(app, "Develop.txt"), "");
            // The program that SINCRESTART relaunches: here it notes its arguments.
            File.WriteAllText(Path.Combine(app, "BELLATRO.EXE"), "#!/bin/sh\necho \"$@\" > " + Path.Combine(root, "args.txt") + "\n");
            // The script must be executable to be started as a program, which assumes a Unix host
            // with chmod.
            Process.Start("chmod", "+x " + Path.Combine(app, "BELLATRO.EXE")).WaitForExit();

            Process restarter = Process.Start(new ProcessStartInfo("mono", Path.Combine(app, "sincrestart.exe")) { UseShellExecute = false });
            // With no trigger file for three seconds, args.txt must not exist yet, so the relaunch
            // is tied to STARTSINC.TXT.
            Thread.Sleep(3000);
            Assert.False(File.Exists(Path.Combine(root, "args.txt")));
            File.WriteAllText(Path.Combine(data, "STARTSINC.TXT"), "");

            Assert.True(restarter.WaitForExit(15000));
            // The relaunched script may still be writing after the restarter exits, so this polls
            // up to 50 times at 100 ms, about five seconds.
            for (int i = 0; i < 50 && !File.Exists(Path.Combine(root, "args.txt")); i++)
                Thread.Sleep(100);
            Assert.Equal("-resume", File.ReadAllText(Path.Combine(root, "args.txt")).Trim());
            Assert.False(File.Exists(Path.Combine(data, "STARTSINC.TXT")));
            Directory.Delete(root, true);
        }
    }
}
