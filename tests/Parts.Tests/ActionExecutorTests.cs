/*
 * Runs each kind of package action through ClsActionExecutor against a throwaway install folder
 * and checks the files, processes, services and registry values it leaves. The constructor records
 * the prior state of the common data folder and the product's registry key, then registers the
 * install folder under the product key. xUnit builds a new instance for each test, so every test
 * gets its own folder, and Dispose removes what that test added. PackageFile drops a file into the
 * executor's TempFolder, where actions look for their FileName. Run wraps an action and its
 * parameters in a clsAction and returns the executor's error list, which a successful action
 * leaves empty.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.ServiceProcess;
using BellaTroShared;
using ICSharpCode.SharpZipLib.Zip;
using LorveVex;
using Microsoft.Win32;
using Xunit;

namespace BellaTroParts.Tests
{
    /// <summary>Each action on a package laid out as the program lays it: its files in the common data folder's TempFolder.</summary>
    public class ActionExecutorTests : IDisposable
    {
        const string Software = "BELLATROTEST";
        /// <summary>
        /// A fresh Guid per instance keeps the install folders of separate tests apart.
        /// </summary>
        readonly string installDir = Path.Combine(Path.GetTempPath(), "bellatro-install-" + Guid.NewGuid().ToString("N"));
        readonly ClsActionExecutor executor = new ClsActionExecutor(Software);
        // The common data folder, what its TempFolder held and the product's key before the test, to leave them as they were.
        readonly string dataFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "BELLATRO");
        readonly bool dataFolderExisted, productKeyExisted;
        readonly string[] tempFiles;

        public ActionExecutorTests()
        {
            dataFolderExisted = Directory.Exists(dataFolder);
            using (RegistryKey product = Registry.LocalMachine.OpenSubKey(@"SOFTWARE\ZENBETO"))
                productKeyExisted = product != null;
            Directory.CreateDirectory(installDir);
            using (RegistryKey key = Registry.LocalMachine.CreateSubKey(@"SOFTWARE\ZENBETO\" + Software))
                key.SetValue("path", installDir);
            executor.SetApplicationVar();
            // The folder is created before it is listed, because Directory.GetFiles throws on a
            // folder that does not exist.
            Directory.CreateDirectory(executor.GetTempFolder());
            tempFiles = Directory.GetFiles(executor.GetTempFolder());
        }

        public void Dispose()
        {
            Directory.Delete(installDir, true);
            // If SOFTWARE\ZENBETO existed before, only this test's subkey goes. Otherwise the
            // whole ZENBETO key, created by CreateSubKey in the constructor, goes too. The false
            // argument keeps a missing key from throwing.
            Registry.LocalMachine.DeleteSubKeyTree(productKeyExisted ? @"SOFTWARE\ZENBETO\" + Software : @"SOFTWARE\ZENBETO", false);
            // A data folder the test created is removed whole. A folder that existed before loses
            // only the files not in the snapshot taken by the constructor.
            if (!dataFolderExisted)
                Directory.Delete(dataFolder, true);
            else
                foreach (string file in Directory.GetFiles(executor.GetTempFolder()).Except(tempFiles))
                    File.Delete(file);
        }

        string PackageFile(string name, string content)
        {
            // GetTempFolder is joined by plain concatenation here and in the tests, so it must end
            // in a separator. The full path is returned for tests that act on the file.
            File.WriteAllText(executor.GetTempFolder() + name, content);
            return executor.GetTempFolder() + name;
        }

        List<clsErrorMessage> Run(EnumSincAction action, string fileName, string parameter1, string parameter2 = "")
        {
            return executor.ExecuteAction(new clsAction { IdAction = (int)action, FileName = fileName, Parameter1 = parameter1, Parameter2 = parameter2 });
        }

        [Fact]
        public void CopyAndUnzipUnpacksTheArchiveIntoTheInstallFolder()
        {
            using (ZipOutputStream zip = new ZipOutputStream(File.Create(executor.GetTempFolder() + "pkg.zip")))
            {
                // Each entry holds its own name as text, and "sub/b.txt" checks that a folder
                // inside the archive is recreated.
                foreach (string entry in new[] { "a.txt", "sub/b.txt" })
                {
                    zip.PutNextEntry(new ZipEntry(entry));
                    byte[] data = System.Text.Encoding.UTF8.GetBytes(entry);
                    zip.Write(data, 0, data.Length);
                }
            }

            // The assertions below expect [INSTALLDIR] to become the folder written to the
            // registry in the constructor.
            Assert.Empty(Run(EnumSincAction.CopyAndUnzip, "pkg.zip", @"[INSTALLDIR]\unz"));
            Assert.Equal("a.txt", File.ReadAllText(Path.Combine(installDir, "unz", "a.txt")));
            Assert.Equal("sub/b.txt", File.ReadAllText(Path.Combine(installDir, "unz", "sub", "b.txt")));
        }

        [Fact]
        public void CopyFileCopiesIntoASpecialFolder()
        {
            PackageFile("c.txt", "copied");
            string target = Path.Combine(installDir, "copy");

            Assert.Empty(Run(EnumSincAction.Copy, "c.txt", "[INSTALLDIR]\\copy"));
            Assert.Equal("copied", File.ReadAllText(Path.Combine(target, "c.txt")));
        }

        [Fact]
        public void AMissingSourceFileComesBackAsAnError()
        {
            List<clsErrorMessage> errors = Run(EnumSincAction.Copy, "missing.txt", @"[INSTALLDIR]\copy");

            clsErrorMessage error = Assert.Single(errors);
            Assert.Equal((int)EnumLogMessage.MissingFile, error.MessageCode);
            // The error names the full path the executor looked for in TempFolder, not just the
            // FileName.
            Assert.Equal(executor.GetTempFolder() + "missing.txt", error.Parameter);
        }

        [Fact]
        public void ExecuteRunsThePackagedProgramWithItsFolderAndWaits()
        {
            // The script writes its first argument into ran.txt inside the folder that argument
            // names.
            string script = PackageFile("run.sh", "#!/bin/sh\necho \"$1\" > \"$1/ran.txt\"\n");
            // The path goes to chmod with forward slashes in place of any backslashes from
            // GetTempFolder.
            Process.Start("chmod", "+x " + script.Replace('\\', '/')).WaitForExit();

            Assert.Empty(Run(EnumSincAction.Execute, "run.sh", "[INSTALLDIR]", "wait Hide"));
            // ran.txt is read right after Run returns, so the action has to wait for the script to
            // end. Its content equal to installDir shows that [INSTALLDIR] was expanded before
            // being passed as the argument.
            Assert.Equal(installDir, File.ReadAllText(Path.Combine(installDir, "ran.txt")).Trim());
        }

        [Fact]
        public void DeleteFileRemovesAFileNamedThroughASpecialFolder()
        {
            PackageFile("del.txt", "x");

            // The path is named through the [CommonApplicationData] token with an empty FileName,
            // and the assertion checks it through GetTempFolder, so both must name the same file.
            Assert.Empty(Run(EnumSincAction.DeleteFile, "", @"[CommonApplicationData]\BELLATRO\TempFolder\del.txt"));
            Assert.False(File.Exists(executor.GetTempFolder() + "del.txt"));
        }

        [Fact]
        public void RenameFileMovesIntoANewFolder()
        {
            File.WriteAllText(Path.Combine(installDir, "old.txt"), "moved");

            // The "new" folder does not exist beforehand, so the rename also has to create it.
            Assert.Empty(Run(EnumSincAction.RenameFile, "", @"[INSTALLDIR]\old.txt", @"[INSTALLDIR]\new\new.txt"));
            Assert.False(File.Exists(Path.Combine(installDir, "old.txt")));
            Assert.Equal("moved", File.ReadAllText(Path.Combine(installDir, "new", "new.txt")));
        }

        [Fact]
        public void KillProcessEndsTheProcessesOfThatName()
        {
            // A copy of sleep under a name of its own means no other process on the machine
            // matches the name being killed.
            string program = Path.Combine(installDir, "bellatrokilltst");
            File.Copy("/bin/sleep", program);
            Process.Start("chmod", "+x " + program).WaitForExit();
            Process sleeping = Process.Start(program, "60");

            Assert.Empty(Run(EnumSincAction.KillProcess, "", "bellatrokilltst"));
            // Five seconds is far less than the 60-second sleep, so an exit within it means the
            // process was ended.
            Assert.True(sleeping.WaitForExit(5000));
        }

        [Fact]
        public void StartServiceAndStopServiceActOnAServiceOfTheManager()
        {
            // SAMPLESERVICE has to be a service the ServiceController in use knows. Its status is
            // read through this separate controller after each Run.
            ServiceController sample = new ServiceController("SAMPLESERVICE");

            Assert.Empty(Run(EnumSincAction.StartService, "", "SAMPLESERVICE", "5000"));
            Assert.Equal(ServiceControllerStatus.Running, sample.Status);
            Assert.Empty(Run(EnumSincAction.StopService, "", "SAMPLESERVICE", "5000"));
            Assert.Equal(ServiceControllerStatus.Stopped, sample.Status);
        }

        [Fact]
        public void StartingAMissingServiceComesBackAsAnError()
        {
            // Parameter2 stays empty here, and the unknown name comes back as a single
            // StartingService error naming the service.
            clsErrorMessage error = Assert.Single(Run(EnumSincAction.StartService, "", "NOSUCHSERVICE"));

            Assert.Equal((int)EnumLogMessage.StartingService, error.MessageCode);
            Assert.Equal("NOSUCHSERVICE", error.Parameter);
        }

        [Fact]
        public void UpdateRegistryVersionWritesTheRegistryAndVersionDat()
        {
            List<clsErrorMessage> errors = new List<clsErrorMessage>();

            executor.UpdateRegistryVersion(Software, "2.1.0", errors);

            Assert.Empty(errors);
            // Registry.GetValue returns the "" default when VERSION is missing, so a missing value
            // fails as a plain mismatch.
            Assert.Equal("2.1.0", Registry.GetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\ZENBETO\" + Software, "VERSION", ""));
            Assert.Equal("2.1.0", File.ReadAllText(Path.Combine(installDir, "VERSION.DAT")));
        }
    }
}
