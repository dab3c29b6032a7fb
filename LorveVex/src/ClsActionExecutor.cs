/*
 * Carries out file-deployment and system actions described by clsAction objects, and records
 * failures as clsErrorMessage entries instead of throwing them. SetApplicationVar has to run
 * first. It picks debug or normal mode from a marker file beside the executable, sets CommonPath,
 * and loads the special-folder names used for placeholder expansion. ExecuteAction points the
 * shared lstMessage list at a fresh list, dispatches on IdAction and returns that list; the
 * helpers append to it when something fails. Source files are looked up in a temp folder under
 * CommonPath by CheckFile, and target paths are built by GetDestination, which replaces
 * [SpecialFolder] and [INSTALLDIR] tokens.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.ServiceProcess;

using Microsoft.VisualBasic;
using ICSharpCode.SharpZipLib.Zip;
using BellaTroShared;

namespace LorveVex
{
    /// <summary>
    /// Deriving from MarshalByRefObject lets a caller in another AppDomain use this instance by
    /// reference.
    /// </summary>
    [Serializable()]
    public class ClsActionExecutor : MarshalByRefObject
    {
        /// <summary>
        /// Holds name/value pairs for every Environment.SpecialFolder member, filled by
        /// SetApplicationVar; while it is empty, GetDestination expands no special-folder tokens.
        /// </summary>
        List<clsEnumComboItem> lstSpecialFolder = new List<clsEnumComboItem>();
        /// <summary>
        /// Assigned by ExecuteAction or UpdateRegistryVersion; every helper appends to whichever
        /// list was assigned last.
        /// </summary>
        List<clsErrorMessage> lstMessage;
        /// <summary>
        /// SetApplicationVar overwrites this from the presence of Develop.txt, so the true default
        /// only lasts until that call.
        /// </summary>
        private bool v_DebugMode = true;
        private string vCommonPath;
        private string vRegistryName="";
        
        public bool DebugMode 
        {
            get { return v_DebugMode; }
            set { v_DebugMode = value; }
        }

        
        public string CommonPath
        {
            get { return vCommonPath; }
            set { vCommonPath = value; }
        }
        
        /// <summary>
        /// Used as the subfolder name under common application data when not in debug mode.
        /// </summary>
        public string ProgramName //ritorna NomePRogramma
        {
            get { return "BELLATRO"; }
        }

        public string RegistryName
        {
            get { return vRegistryName; }
            set { vRegistryName = value; }
        }


        public ClsActionExecutor()
        {

        }

        /// <summary>
        /// The name is appended to the registry key path that GetDestination and
        /// UpdateRegistryVersion read the install "path" value from.
        /// </summary>
        public ClsActionExecutor(string RegistryName)
        {
            vRegistryName = RegistryName;
        }
        
        public string GetConsolePath()
        {
            // The trailing separator is trimmed so callers can append "\name"; for example
            // "C:\App\" becomes "C:\App".
            return AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar);             
        }

        
        /// <summary>
        /// Both branches end with a backslash so GetTempFolder can append "TempFolder\"; in debug
        /// mode a base of "C:\App\bin" gives "C:\App\bin\..\GWSINCDATA\".
        /// </summary>
        public void SetCommonPath()
        {
            if (DebugMode)
                CommonPath = GetConsolePath() + @"\..\GWSINCDATA\";
            else
                CommonPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + @"\" + ProgramName + @"\";

        }
        
        public void SetApplicationVar()
        {
            // Mode has to be decided before SetCommonPath, because the common path depends on it.
            if (Microsoft.VisualBasic.FileIO.FileSystem.FileExists(GetConsolePath() + @"\Develop.txt") ==true)
                DebugMode =true;
            else
                DebugMode = false;

            SetCommonPath();
            // Loading the enum here is what makes [Desktop]-style tokens work in GetDestination.
            lstSpecialFolder = GetActionListItems(typeof(Environment.SpecialFolder));
            
        }
        
        public string TestClass()
        {
            return "Name " + LorveVex.My.MyProject.User.Name ;
        }
        
        public List<clsErrorMessage> ExecuteAction(clsAction obyAction)
        {
            // A new list per call means a list returned earlier is not changed by later actions.
            lstMessage = new List<clsErrorMessage>();
            //Aggiorna il "lstMessage" dell interfaccia
            lstMessage.Clear();

            // An IdAction that matches no case runs nothing and returns an empty list.
            switch (obyAction.IdAction)
            {               
            
                case (int)EnumSincAction.CopyAndUnzip:
                    CopyAndUnzip(obyAction);
                    break;
                
                case (int)EnumSincAction.Copy:
                    CopyFile(obyAction);
                    break;               
                
                case (int)EnumSincAction.Execute:
                    Execute(obyAction);
                    break;                
                
                case (int)EnumSincAction.UpdateSinc:
                    // Runs selfupdate.exe from the executable's folder, with the quoted
                    // temp-folder path of FileName as its argument, and blocks until it exits.
                    Interaction.Shell(GetConsolePath() + "\\selfupdate.exe \"" + GetTempFolder() + obyAction.FileName + "\"", AppWinStyle.MaximizedFocus, true);
                    break;               
                
                case (int)EnumSincAction.DeleteFile:
                    DeleteFile(obyAction);
                    break;                
                
                case (int)EnumSincAction.StartService:
                    int timeout_start;
                    // Parameter2 is the wait in milliseconds; a missing or non-numeric value falls
                    // back to 1000, so "5000" waits 5 s and "abc" waits 1 s.
                    if (int.TryParse(obyAction.Parameter2, out timeout_start) == false)
                        timeout_start = 1000;
                    StartService(obyAction.Parameter1, timeout_start);
                    break;               

                case (int)EnumSincAction.StopService:
                    int timeout_stop;
                    if (int.TryParse(obyAction.Parameter2, out timeout_stop) == false)
                        timeout_stop = 1000;
                    StopService(obyAction.Parameter1, timeout_stop);
                    break;                
                                
                case (int)EnumSincAction.ExecuteRegistry:
                    ExecuteRegistry(obyAction);
                    break;   
                               
                case (int)EnumSincAction.RenameFile:
                    RenameFile(obyAction);
                    break;               

                case (int)EnumSincAction.KillProcess:
                    KillProcess(obyAction);
                    break;                
            }
            return lstMessage;
        }
        
        /// <summary>
        /// Extracts the archive named by FileName in the temp folder into the Parameter1 folder,
        /// which GetDestination creates if it is missing.
        /// </summary>
        public void CopyAndUnzip(clsAction obyAction)
        {
            string Destination="";
            string File="";
            GetDestination(ref Destination, obyAction.Parameter1);
            CheckFile(ref File, obyAction.FileName);
            
            // Either path being empty skips extraction; a missing archive has already been logged
            // by CheckFile.
            if (!String.IsNullOrEmpty(Destination) & !String.IsNullOrEmpty(File))
                ExtractZipFile(File,"", Destination);
        }
        
        public void CopyFile(clsAction obyaction)
        {
            string Destination = "";
            string File = "";
            GetDestination(ref Destination, obyaction.Parameter1);
            CheckFile(ref File, obyaction.FileName);

            if (!String.IsNullOrEmpty(Destination) & !String.IsNullOrEmpty(File))
            {
                try
                {
                    string filename = System.IO.Path.GetFileName(File);
                    // Keeps the source file name and overwrites any existing file; Destination
                    // already ends in a backslash, so "C:\Data\" plus "a.txt" becomes
                    // "C:\Data\a.txt".
                    System.IO.File.Copy(File, Destination + filename, true);
                }
                catch (Exception ex)
                {
                    lstMessage.Add(new clsErrorMessage((int)EnumLogMessage.CopyngFile, ex, obyaction.Parameter1));
                }               
            }
        }
        
        public void Execute(clsAction obyaction)
        {
            if (obyaction == null)
                return;
            string Execute = "";
            string workingDirectory = "";
            // Parameter1 is expanded without a trailing slash and without creating a folder, and
            // is then placed after the executable path on the Shell command line.
            GetDestination(ref workingDirectory, obyaction.Parameter1, false, false); 
            CheckFile(ref Execute, obyaction.FileName);
            
            //Handling Wait
            short style = 0;
            
            bool Wait = false;
            // Parameter2 is searched case-insensitively for keywords; "wait" anywhere in it makes
            // Shell block until the process ends.
            if (Strings.InStr(obyaction.Parameter2, "wait", CompareMethod.Text) > 0)
                Wait = true;

            // Each later match overwrites an earlier one, so "Hide MaximizedFocus" ends as
            // MaximizedFocus; with no keyword, style stays 0, which is AppWinStyle.Hide.
            if (Strings.InStr(obyaction.Parameter2, "Hide", CompareMethod.Text) > 0)
                style = (int)AppWinStyle.Hide;

            if (Strings.InStr(obyaction.Parameter2, "MaximizedFocus", CompareMethod.Text) > 0)
                style = (int)AppWinStyle.MaximizedFocus;
            
            if (Strings.InStr(obyaction.Parameter2, "MinimizedFocus", CompareMethod.Text) > 0)
                style = (int)AppWinStyle.MinimizedFocus;
            
            if (Strings.InStr(obyaction.Parameter2, "MinimizedNoFocus", CompareMethod.Text) > 0)
                style = (int)AppWinStyle.MinimizedNoFocus;
            
            if (Strings.InStr(obyaction.Parameter2, "NormalFocus", CompareMethod.Text) > 0)
                style = (int)AppWinStyle.NormalFocus;
            
            if (Strings.InStr(obyaction.Parameter2, "NormalNoFocus", CompareMethod.Text) > 0)
                style = (int)AppWinStyle.NormalNoFocus;
            
       
            try
            {
                // Shell failures, such as an unknown executable, are caught and logged against
                // Parameter1.
                Interaction.Shell(Execute + " " + workingDirectory, (AppWinStyle)style, Wait);
            }
            catch (Exception ex)
            {
                lstMessage.Add(new clsErrorMessage((int)EnumLogMessage.ShellStart, ex, obyaction.Parameter1));
            }
        }
        
        /// <summary>
        /// Turns a path template into a real path and optionally adds a trailing backslash and
        /// creates the folder; an empty Parameter returns empty without logging.
        /// </summary>
        public void GetDestination(ref string Destination, string Parameter, bool AddSlash =true, bool CreateDir=true)
        {
            //Parameter conterrá la cartella con dei terminatori speiciali, li sostiuiamo qui 
            Destination = Parameter;
            if (String.IsNullOrEmpty(Destination))
                return;

            // Replaces every bracketed special-folder name case-insensitively, so "[Desktop]\Foo"
            // becomes the user's desktop path followed by "\Foo".
            foreach (clsEnumComboItem i in lstSpecialFolder)
            {
                Destination = Strings.Replace(Destination, "[" + i.Text + "]", Environment.GetFolderPath((Environment.SpecialFolder)Convert.ToInt32(i.Value)), 1, -1, CompareMethod.Text);
            }

            //Verifico se in Destination c'è INSTALLDIR
            string RegString = "";
            string RetVal = ""; //variabile necessaria per la funzione registri.get value
            // Reads "path" under the app's key; a missing value returns the "" default, and a
            // missing key returns null, which Convert.ToString turns into "".
            RegString = Convert.ToString(My.MyProject.Computer.Registry.GetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\ZENBETO\" + RegistryName, "path", RetVal));
            
            // Falls back to the 32-bit registry view when the native view has no install path.
            if (RegString =="")
                RegString = Convert.ToString(My.MyProject.Computer.Registry.GetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\ZENBETO\" + RegistryName, "path", RetVal));
            
            // When neither view has a path, any [INSTALLDIR] token is left in the result as
            // literal text.
            if (RegString!="")
                Destination = Strings.Replace(Destination, "[INSTALLDIR]", RegString, 1, -1, CompareMethod.Text);

            //Aggiungo il Backslash se manca
            if (Destination.EndsWith(@"\") == false & AddSlash == true)
                Destination = Destination + @"\";


            //A questo punto verifico se devo creare la cartella di destinazione
            if (CreateDir == true)
            {
                // A creation failure is logged with the expanded path, but Destination is still
                // returned, so callers go on and may fail later.
                try
                {
                System.IO.Directory.CreateDirectory(Destination);
                }
                catch (Exception ex)
                {
                    lstMessage.Add(new clsErrorMessage((int)EnumLogMessage.CreatingDirectory, ex, Destination));
                }
            }
        }
        
        /// <summary>
        /// Resolves Parameter against the temp folder; when the file is absent it logs MissingFile
        /// and returns empty, so callers test for empty before acting.
        /// </summary>
        public void CheckFile(ref string FileName, string Parameter)
        {
            string fullfilename = GetTempFolder() + Parameter;
            if (System.IO.File.Exists(fullfilename) == false)
            {
                lstMessage.Add(new clsErrorMessage((int)EnumLogMessage.MissingFile, null, fullfilename));
                FileName = "";
            }
            else
                FileName = fullfilename;
        }





        /// <summary>
        /// An empty password means none. A failure on one entry is logged and extraction continues
        /// with the next entry; a failure opening the archive is logged as OpeningArchive.
        /// </summary>
        public void ExtractZipFile(string archiveFilenameIn, string password, string outFolder)
        {
            ZipFile zf = null;
            string DestFile = "";
            try
            {
                FileStream fs = File.OpenRead(archiveFilenameIn);
                zf = new ZipFile(fs);
                if (!String.IsNullOrEmpty(password))
                {
                    // AES encrypted entries are handled automatically
                    zf.Password = password;
                }

                // The base is a full path ending in a separator, so the prefix test below cannot
                // accept a sibling folder such as "C:\Out2" for the base "C:\Out\".
                string extractBase = GetExtractBase(outFolder);

                foreach (ZipEntry zipEntry in zf)
                {

                    if (!zipEntry.IsFile)
                    {
                        // Ingore directories
                        continue;
                    }
                    try { 
                        String entryFileName = zipEntry.Name;
                        // The unpacked length is available in the zipEntry.Size property.

                        byte[] buffer = new byte[4096];     // 4K is optimum
                        Stream zipStream = zf.GetInputStream(zipEntry);

                        // GetFullPath collapses ".." segments, so an entry such as "..\x.dll"
                        // resolves outside the base and fails the prefix test.
                        string fullZipToPath = Path.GetFullPath(Path.Combine(extractBase, entryFileName));
                        DestFile = fullZipToPath;
                        if (!fullZipToPath.StartsWith(extractBase, StringComparison.OrdinalIgnoreCase))
                            throw new IOException("Zip entry '" + entryFileName + "' is outside the destination folder.");
                        string directoryName = Path.GetDirectoryName(fullZipToPath);
                        // Creates any nested folders named in the entry path before the file is
                        // written.
                        if (directoryName.Length > 0)
                            Directory.CreateDirectory(directoryName);

                        // Unzip file in buffered chunks. This is just as fast as unpacking to a buffer the full size
                        // of the file, but does not waste memory.
                        // The "using" will close the stream even if an exception occurs.
                        if (File.Exists(DestFile))
                        {
                            // Attributes are reset first because a read-only file cannot be
                            // deleted.
                            File.SetAttributes(DestFile, FileAttributes.Normal);
                            File.Delete(DestFile);
                        }

                        // Copies in 4 KB chunks through the shared buffer, so memory use does not
                        // grow with entry size.
                        using (FileStream streamWriter = File.Create(DestFile))
                        {
                            ICSharpCode.SharpZipLib.Core.StreamUtils.Copy(zipStream, streamWriter, buffer);
                        }
                    }
                    catch (Exception ex)
                    {
                        lstMessage.Add(new clsErrorMessage((int)EnumLogMessage.UnzippingFile, ex, DestFile));
                    }
                }
            }
            catch (Exception ex)
            {
                lstMessage.Add(new clsErrorMessage((int)EnumLogMessage.OpeningArchive, ex, DestFile));
            }
            finally
            {
                if (zf != null)
                {
                    // Closing the ZipFile then also closes the FileStream opened on the archive.
                    zf.IsStreamOwner = true; // Makes close also shut the underlying stream
                    zf.Close(); // Ensure we release resources
                }
            }
        }


        public string GetTempFolder()
        {
            // Depends on CommonPath having been set by SetCommonPath.
            return CommonPath + @"TempFolder\";
        }

        private static string GetExtractBase(string outFolder)
        {
            // An empty outFolder extracts into the current directory.
            string basePath = Path.GetFullPath(String.IsNullOrEmpty(outFolder) ? "." : outFolder);
            if (!basePath.EndsWith(Path.DirectorySeparatorChar.ToString()))
                basePath += Path.DirectorySeparatorChar;
            return basePath;
        }

        /// <summary>
        /// Builds one item per enum member with its name and its field value converted to text;
        /// GetDestination later parses that value with Convert.ToInt32.
        /// </summary>
        public List<clsEnumComboItem> GetActionListItems(Type EnumType)
        {
            List<clsEnumComboItem> lst = new List<clsEnumComboItem>();
            FieldInfo fi;
            foreach (string _s in Enum.GetNames(EnumType))
            {
                fi = EnumType.GetField(_s);
                clsEnumComboItem obyItem = new clsEnumComboItem(_s, Microsoft.VisualBasic.CompilerServices.Conversions.ToString(fi.GetValue(fi)));
                lst.Add(obyItem);
            }
            return lst;
        }

        public string test()
        {
            return "test";
        }

        /// <summary>
        /// Ensures a trailing backslash; null yields "" and "C:\App" yields "C:\App\".
        /// </summary>
        private string FIlePath(string Path)
        {
            if (Path == null)
                return ("");            
            else if (Path.EndsWith(@"\"))
                return Path;             
            else
                return Path + @"\";
        }

        /// <summary>
        /// Uses the caller's list as the shared error list and clears it. It then writes VERSION
        /// under the app's registry key and to VERSION.DAT in the install folder. The two steps are
        /// independent, so a registry failure is logged and the file write is still attempted.
        /// </summary>
        public void UpdateRegistryVersion(string RegistryName, string Versione,  List<clsErrorMessage> ReturnList)
        {
            lstMessage = ReturnList;
            lstMessage.Clear();
            try
            {
                // Opens the key writable; if the key is absent, the resulting exception is caught
                // and logged as WritingRegistry.
                using (var key = My.MyProject.Computer.Registry.LocalMachine.OpenSubKey(@"Software\ZENBETO\" + RegistryName,true))
                    key.SetValue("VERSION", Versione);
            }
            catch (Exception ex)
            {
                lstMessage.Add(new clsErrorMessage((int)EnumLogMessage.WritingRegistry, ex, "")); 
            }

            //provo a scrivere sul file version.dat
            try
            {
                string RegString="";
                string RetVal = ""; //variabile necessaria per la funzione registri.get value

                RegString = Convert.ToString(My.MyProject.Computer.Registry.GetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\ZENBETO\" + RegistryName, "path", RetVal));
                if (RegString == "")
                    RegString = Convert.ToString(My.MyProject.Computer.Registry.GetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\ZENBETO\" + RegistryName, "path", RetVal));
                // With no install path in either registry view, the VERSION.DAT step is skipped
                // without logging.
                if (RegString == "")
                    return;

                // Clearing attributes before deleting lets a read-only VERSION.DAT be replaced.
                if (File.Exists(FIlePath(RegString) + "VERSION.DAT"))
                {
                    File.SetAttributes(FIlePath(RegString) + "VERSION.DAT", FileAttributes.Normal);
                    File.Delete(FIlePath(RegString) + "VERSION.DAT");
                }
                My.MyProject.Computer.FileSystem.WriteAllText(FIlePath(RegString) + "VERSION.DAT", Versione, false);
            }

            catch (Exception ex)
            {
                lstMessage.Add(new clsErrorMessage((int)EnumLogMessage.WritingRegistry, ex, "")); 
               
            }

        }

        /// <summary>
        /// Parameter1 is expanded to a file path without a trailing slash; a missing file makes
        /// SetAttributes throw, which is logged as DeletingFile.
        /// </summary>
        private void DeleteFile(clsAction obyAction)
        {
            string strDelete = "";
            GetDestination(ref strDelete, obyAction.Parameter1, false, false);

            if (!String.IsNullOrEmpty(strDelete))
            {
                try {
                    File.SetAttributes(strDelete, FileAttributes.Normal);
                    File.Delete(strDelete);
                } 
                catch (Exception ex) { 
                  lstMessage.Add(new clsErrorMessage((int)EnumLogMessage.DeletingFile, ex, obyAction.Parameter1));
                }
            }
        }

        /// <summary>
        /// Waits up to the timeout for Stopped; a stop request the service rejects or a wait that
        /// runs out throws, and the exception is logged with the service name.
        /// </summary>
        public void StopService(string serviceName, int timeoutMilliseconds)
        {
            using (ServiceController service = new ServiceController(serviceName))
            try
            {
                TimeSpan timeout = TimeSpan.FromMilliseconds(timeoutMilliseconds);
                service.Stop();
                service.WaitForStatus(ServiceControllerStatus.Stopped, timeout);
            }
            catch (Exception ex)
            {
                lstMessage.Add(new clsErrorMessage((int)EnumLogMessage.StoppingService, ex, serviceName));
            }
        }
        
        /// <summary>
        /// Works like StopService but waits for Running; starting a service that is already running
        /// throws and is logged.
        /// </summary>
        public void StartService(string serviceName, int timeoutMilliseconds)
        {
            using (ServiceController service = new ServiceController(serviceName))
            try
            {
                TimeSpan timeout = TimeSpan.FromMilliseconds(timeoutMilliseconds);
                service.Start();
                service.WaitForStatus(ServiceControllerStatus.Running, timeout);
            }
            catch (Exception ex)
            {
                lstMessage.Add(new clsErrorMessage((int)EnumLogMessage.StartingService, ex, serviceName));
            }
        }

        /// <summary>
        /// Imports the .reg file from the temp folder silently through REGEDIT /S and waits for it
        /// to finish.
        /// </summary>
        private void ExecuteRegistry(clsAction obyAction)
        {
            string _File = "";
            CheckFile(ref _File, obyAction.FileName);
            try {
                Interaction.Shell("REGEDIT.EXE /S \"" + _File + "\"", AppWinStyle.MinimizedFocus, Wait: true); 
            } catch(Exception ex) {
                lstMessage.Add(new clsErrorMessage((int)EnumLogMessage.ShellStart, ex, obyAction.FileName));
            }
        }

        /// <summary>
        /// Both paths are expanded without a trailing slash; nothing happens unless the source file
        /// exists.
        /// </summary>
        private void RenameFile(clsAction obyAction)
        {
            string Source="";
            string Destination="";
            GetDestination(ref Source, obyAction.Parameter1, false, false);
            GetDestination(ref Destination, obyAction.Parameter2, false, false);

            if (!String.IsNullOrEmpty(Source) & !String.IsNullOrEmpty(Destination) & File.Exists(Source))
            {
                try {
                    // Creates the destination's parent folder so a move into a new folder
                    // succeeds.
                    if (!System.IO.Directory.Exists(Path.GetDirectoryName(Destination)))
                        System.IO.Directory.CreateDirectory(Path.GetDirectoryName(Destination));

                    // File.Move fails if the destination file already exists, and the exception is
                    // logged against Parameter1.
                    File.Move(Source, Destination); 
                } catch (Exception ex) {
                   lstMessage.Add(new clsErrorMessage((int)EnumLogMessage.RenamingFile, ex, obyAction.Parameter1));
                }
            }
            
        }

        private void KillProcess(clsAction obyAction)
        {
            // Parameter1 is compared to each process name (without ".exe") ignoring case; every
            // match is killed, and a failure on one is logged without stopping the loop.
            foreach (var process in System.Diagnostics.Process.GetProcesses())
            {
                if (String.Equals(process.ProcessName, obyAction.Parameter1, StringComparison.CurrentCultureIgnoreCase))
                {
                    try { 
                        process.Kill();
                    } catch (Exception ex) {
                        lstMessage.Add(new clsErrorMessage((int)EnumLogMessage.KillingProcess, ex, obyAction.Parameter1));
                    }
                }
            }
        }
    }



}
