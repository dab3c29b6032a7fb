Option Compare Text
Imports System.IO
Imports System.ServiceProcess
Imports System.Text
Imports System.Security.Cryptography
Imports LorveVex
Imports BellaTroShared
Imports Microsoft.VisualBasic.Devices
Imports BellaTroIPC
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core

Public Class ClsAppManager


    Public Shared Function DirectDownload(Path As Object, DownloadUrl As Object)
        Dim oclsDownloader As New ClsDownloader
        Dim myDataBuffer As Byte()
        Try
            myDataBuffer = oclsDownloader.DownloadData(DownloadUrl)
            File.WriteAllBytes(Path, myDataBuffer)
            Return True
        Catch ex As Exception
            If Debugmode Then
                ' Errors are shown only in debug mode; in every other case a failed download or
                ' write just yields False.
                Call ShowError(ex)
            End If
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Refreshes the shared Status and then always sends Update_status, so the UI shows the new
    ''' state even when nothing is reloaded.
    ''' </summary>
    Public Shared Sub CheckNewSincVersion()
        Status = CheckUpdateStatus()
        Select Case Status
            ' Every state that CheckUpdateStatus can return, except ConnessoEAggiornato and
            ' ConnessoConAggiornamenti, reloads the initial data and asks the UI to refresh its
            ' content before the status update.
            Case EnumStatus.NonConnesso, EnumStatus.ServizioNonAvviato, EnumStatus.VersioniDaAggiornare, EnumStatus.ApplicativoDaAggiornare, EnumStatus.VersioniEdApplicativoDaAggiornare
                Call CaricamentiIniziali()
                Call ExcuteAction(EnumCommandMsg.UpdateContent)
            Case Else
                'Non occore ricaricare il contenuto del sito
        End Select
        Call ExcuteAction(EnumCommandMsg.Update_status)

    End Sub

    ''' <summary>
    ''' Downloads the parameter list from GetPath("PARAMETRI") and compares two of its values with
    ''' local state. ULTIMA_VERSIONE is compared with UltimaVersione, and LASTUPDATE, parsed as a
    ''' date, with bellaTroObject.LastUpdate. The two comparisons give four cases. Any exception in
    ''' the download, the JSON parsing, the late-bound property access or Date.Parse returns
    ''' NonConnesso.
    ''' </summary>
    Public Shared Function CheckUpdateStatus() As EnumStatus
        Try
            Dim Ultima_versione_Scaricata As String
            Dim Ultimo_Lastupdate_Scaricato As String

            Ultima_versione_Scaricata = ""
            Ultimo_Lastupdate_Scaricato = ""


            Dim PathVersione As String = GetPath("PARAMETRI")
            Dim Dowloader As New ClsDownloader

            'Scarico parametri
            Dim List = NetJSON.NetJSON.Deserialize(Of List(Of Dynamic.ExpandoObject))(Dowloader.DownloadString(New Uri(PathVersione)))

            'Recupero dati
            List.ForEach(Sub(Parametro As Object)
                             ' Parametro is late-bound, so a record without IDParametro or
                             ' ValoreStringa throws and ends in NonConnesso. Under Option Compare
                             ' Text these string cases match regardless of letter case. If an ID
                             ' appears twice, the last occurrence wins.
                             Select Case Parametro.IDParametro
                                 Case "ULTIMA_VERSIONE"
                                     Ultima_versione_Scaricata = Parametro.ValoreStringa
                                 Case "LASTUPDATE"
                                     Ultimo_Lastupdate_Scaricato = Parametro.ValoreStringa
                             End Select
                         End Sub)
            ' A missing value in either parameter is treated as a failed download, even when the
            ' request itself succeeded.
            If Ultima_versione_Scaricata = String.Empty Or Ultimo_Lastupdate_Scaricato = String.Empty Then
                'Errore di download 
                Return EnumStatus.NonConnesso
            End If

            'Vadilo i dati
            Dim UltimaVersioneInstallata As Boolean
            Dim LastUpdateinstallato As Boolean

            ' With Option Compare Text this equality ignores case, so "1.2a" matches "1.2A".
            UltimaVersioneInstallata = (Ultima_versione_Scaricata = UltimaVersione)
            ' Date.Parse uses the current culture; a string it cannot parse throws and is caught
            ' below as NonConnesso.
            LastUpdateinstallato = (Date.Parse(Ultimo_Lastupdate_Scaricato) = bellaTroObject.LastUpdate)

            If UltimaVersioneInstallata And LastUpdateinstallato Then
                '--------------------------------------------------
                'Caso 1 versione corrente ed Lastupdate corrente
                '--------------------------------------------------
                'Verifico aggiornamenti sw
                'verifico se il servizio è avviato
                If ServizioAvviato() Then
                    ' Both local values match. The result is ConnessoConAggiornamenti as soon as
                    ' one entry in gc_software has DaAggiornare set, and ConnessoEAggiornato
                    ' otherwise.
                    If gc_software.Values.ToList.FirstOrDefault(Function(Software) Software.DaAggiornare) Is Nothing Then
                        'Versione sw corrente
                        Return EnumStatus.ConnessoEAggiornato
                    Else
                        'Da aggiornare il sw
                        Return EnumStatus.ConnessoConAggiornamenti
                    End If


                Else
                    'servizio non avviato 
                    Return EnumStatus.ServizioNonAvviato
                End If
            ElseIf UltimaVersioneInstallata And Not LastUpdateinstallato Then
                '--------------------------------------------------
                'Caso 2 versione corrente e lastupdate disallineati
                '--------------------------------------------------
                'Nuova versione del sito disponibile, ricaricare 
                Return EnumStatus.VersioniDaAggiornare

            ElseIf Not UltimaVersioneInstallata And LastUpdateinstallato Then
                '--------------------------------------------------
                'Caso 3 Applicativo da aggiornare 
                '--------------------------------------------------
                Return EnumStatus.ApplicativoDaAggiornare
            Else
                '--------------------------------------------------
                'Caso 4 Applicativo da aggiornare e nuove versione del sito
                '--------------------------------------------------
                Return EnumStatus.VersioniEdApplicativoDaAggiornare

            End If

        Catch ex As Exception
            ' Network, parsing and conversion failures all collapse into this single state.
            Return EnumStatus.NonConnesso
        End Try
    End Function
    ''' <summary>
    ''' Only the Running state counts as started. Pending, paused and stopped states all return
    ''' False. A missing service, or an exception while reading its state, also shows the
    ''' SERVIZIONONINSTALLATO message.
    ''' </summary>
    Public Shared Function ServizioAvviato() As Boolean
        Try
            Dim CurrectService As ServiceController = GetService()

            If Not CurrectService Is Nothing Then

                Select Case CurrectService.Status
                    Case ServiceProcess.ServiceControllerStatus.ContinuePending
                        Return False

                    Case ServiceProcess.ServiceControllerStatus.Paused
                        Return False

                    Case ServiceProcess.ServiceControllerStatus.PausePending
                        Return False

                    Case ServiceProcess.ServiceControllerStatus.Running
                        Return True

                    Case ServiceProcess.ServiceControllerStatus.StartPending
                        Return False
                    Case ServiceProcess.ServiceControllerStatus.Stopped
                        Return False
                    Case ServiceProcess.ServiceControllerStatus.StopPending
                        Return False
                End Select
            Else
                ShowError(Traduzione("SERVIZIONONINSTALLATO"))
            End If
            ' Also reached when Status holds a value that none of the cases above lists.
            Return False
        Catch ex As Exception
            'Errore avvio servizio 
            ShowError(Traduzione("SERVIZIONONINSTALLATO"))
            Return False

        End Try

    End Function
    ''' <summary>
    ''' Returns the first service, in the order GetServices lists them, whose name starts with
    ''' BELLATRO, ignoring case; returns Nothing when there is none.
    ''' </summary>
    Public Shared Function GetService() As ServiceController
        Dim ServiceList() As ServiceProcess.ServiceController = ServiceProcess.ServiceController.GetServices()
        Dim ServiceReturn = ServiceList.FirstOrDefault(Function(x) x.ServiceName.ToUpper.StartsWith("BELLATRO"))
        Return ServiceReturn
    End Function

    ''' <summary>
    ''' Starts the service with "net start &lt;service name&gt;" through the runas verb, which can
    ''' ask for elevation, and waits for that process to end. Failures show ERRORERIAVVIOSERVIZIO.
    ''' </summary>
    Public Shared Sub RiavviaServizio()
        Try
            Dim CurrectService As ServiceController = GetService()

            ' This Return still passes through the Finally block, so the wait and the status check
            ' also run when no service exists.
            If CurrectService Is Nothing Then Return
            Dim p As New Process
            p.StartInfo.FileName = "net"
            p.StartInfo.Arguments = "start " & CurrectService.ServiceName
            p.StartInfo.Verb = "runas"
            p.Start()
            p.WaitForExit()

        Catch ex As Exception
            ShowError(Traduzione("ERRORERIAVVIOSERVIZIO"))
        Finally
            ' The service gets two seconds to settle before CheckNewSincVersion reads its state
            ' again; this happens on success and on failure.
            System.Threading.Thread.Sleep(2000)
            CheckNewSincVersion()
        End Try

    End Sub

    ''' <summary>
    ''' In DOWNLOAD mode the file name is appended to DownloadUrl with a forward slash after
    ''' trailing slashes and backslashes are trimmed, so "files/" and "files\" both give
    ''' "files/PARAMETRI". In every other mode the name is combined with AlternatePatchDir as a file
    ''' path. The mode comparison ignores case under Option Compare Text.
    ''' </summary>
    Public Shared Function GetPath(Filename As String) As String
        Dim ReturnPath As String

        If ApplicationSetting.UpdateMode = "DOWNLOAD" Then
            ReturnPath = String.Format("{0}/{1}", ApplicationSetting.DownloadUrl.TrimEnd("/"c, "\"c), Filename)
        Else
            ReturnPath = Path.Combine(ApplicationSetting.AlternatePatchDir, Filename)
        End If
        Return ReturnPath
    End Function

    ''' <summary>
    ''' Computes the SHA-1 of the file on a background task while the UI thread keeps pumping
    ''' messages. An unreadable or missing file leaves HashValue as Nothing, so the loop throws and
    ''' the result is "".
    ''' </summary>
    Public Shared Function GetCrc(filename As String) As String
        Dim r As String = ""

        Dim T As New System.Threading.Tasks.Task(Sub()
                                                     Try
                                                         Dim fs As FileStream = Nothing
                                                         Dim HashValue As Byte() = Nothing
                                                         Dim Sha1 As New SHA1CryptoServiceProvider
                                                         Dim sb As StringBuilder
                                                         Try
                                                             fs = New FileStream(filename, FileMode.Open, FileAccess.Read, FileShare.Read, 8192)
                                                             Sha1.ComputeHash(fs)
                                                             HashValue = Sha1.Hash
                                                         Catch ex As Exception
                                                         Finally
                                                             If fs IsNot Nothing Then fs.Close()
                                                         End Try
                                                         sb = New StringBuilder
                                                         For Each b As Byte In HashValue
                                                             ' Each byte is written in uppercase hex with no
                                                             ' leading zero, so 0x0A gives "A" and 0xFF gives
                                                             ' "FF". Expected values such as clsVersion.Crc must
                                                             ' use this same format to compare equal.
                                                             sb.Append(String.Format("{0:X1}", b))
                                                         Next
                                                         r = sb.ToString
                                                     Catch ex As Exception
                                                         r = ""
                                                     End Try
                                                 End Sub)
        T.Start()
        ' DoEvents keeps the window responsive during the wait, which means UI event handlers can
        ' run before this method returns.
        While Not T.IsCompleted
            Application.DoEvents()
        End While

        Return r

    End Function

    ''' <summary>
    ''' Applies one downloaded version. The zip is extracted into TempPath, unless a resume finds
    ''' its XML there already. The XML is then read into an action list, and the actions are sorted
    ''' and run one at a time, each through either the local or the remote executor. Finally the
    ''' registry version is recorded and the zip is deleted. The result is False at the first fatal
    ''' step, with the reason logged through AddLogMessage, and True otherwise.
    ''' </summary>
    Public Shared Function ExecutePatch(obyversion As clsVersion, ResumeExecute As Boolean)
        System.Diagnostics.Debug.WriteLine("ExecutePatch " & obyversion.Version)

        'define variables
        Dim TempDir As String = ApplicationInfo.TempPath
        Dim CommonDataDir As String = ApplicationInfo.ApplicationCommonDataDir
        Dim DownloadDir As String = ApplicationInfo.ApplicationDownloadDir
        Dim ApplicationDir As String = ApplicationInfo.ApplicationDir

        'Action Executor definition
        Dim RemoteExecutor As ClsActionExecutor
        Dim LocalExecutor As New ClsActionExecutor(obyversion.RegistryName)
        Dim oActioncomparer As New ClsActionComparer

        ' The in-process executor is given the application variables before any action can run on
        ' it.
        LocalExecutor.SetApplicationVar()

        Dim Executor As ClsActionExecutor
        Executor = Nothing
        Dim obyAction As clsAction
        Dim obyVersionArrived As clsVersion
        Dim obyerrors As List(Of clsErrorMessage)
        Dim theError As clsErrorMessage
        Dim AlreadyExecuted As Boolean
        theError = Nothing
        AlreadyExecuted = False

        obyVersionArrived = New clsVersion

        'Ist gehe to extract file
        Dim UnZip_Required As Boolean

        obyerrors = New List(Of clsErrorMessage)
        'Create foldet if not exits
        Try
            ' CreateDirectory does nothing when the folder already exists, so only a real failure
            ' aborts the patch here.
            IO.Directory.CreateDirectory(TempDir)
        Catch ex As Exception
            Call AddLogMessage(EnumLogMessage.CreatingDirectory, obyversion, ex, "")
            Return False
        End Try
        UnZip_Required = True

        'If Not resume resetting temp direcotory
        If ResumeExecute Then
            'If xml file exists skip unziping
            If IO.File.Exists(IO.Path.Combine(TempDir, obyversion.GetXmlFIleName)) Then
                ' On resume the XML in TempDir already lacks the actions that ran before the
                ' interruption, so extracting again would bring back the full list.
                UnZip_Required = False
            End If
        End If

        If UnZip_Required Then

            'cleaning of destination directory
            Dim Files() As String
            ' Only files directly in TempDir are removed; subfolders stay. A file that cannot be
            ' deleted is logged, and the cleanup goes on.
            Files = IO.Directory.GetFiles(TempDir)

            Dim File As String
            For Each File In Files
                Try
                    IO.File.Delete(File)

                Catch ex As Exception
                    Call AddLogMessage(EnumLogMessage.DeletingFile, obyversion, ex, "")

                End Try
            Next
            ' Blocking is True, so the first entry that is rejected or fails to extract stops the
            ' patch.
            If Task_ExtractZipFile(IO.Path.Combine(DownloadDir, obyversion.GetZipFIleName), "", TempDir, True, obyversion) = False Then Return False


        End If
        'leggo il file Xmlversione
        If Not IO.File.Exists(IO.Path.Combine(TempDir, obyversion.GetXmlFIleName)) Then
            Call AddLogMessage(EnumLogMessage.VersionMissing, obyversion, Nothing)
            Return False
        End If

        AlreadyExecuted = False

        If Not DeSerializeData(Path.Combine(TempDir, obyversion.GetXmlFIleName), obyVersionArrived, True) Then
            'Error reading file
            Call AddLogMessage(EnumLogMessage.DeserializeVersionError, obyversion, Nothing)
            Return False
        Else
            ' Actions run in the order ClsActionComparer gives; each is taken from the front of
            ' the list.
            obyVersionArrived.ActionList.Sort(oActioncomparer)
            Do While obyVersionArrived.ActionList.Count > 0
                obyAction = obyVersionArrived.ActionList(0)
                obyVersionArrived.ActionList.RemoveAt(0)
                ' The still-pending list, which no longer holds the action being run, is saved
                ' before that action runs. A resume after a crash then goes on with the next
                ' action.
                SerializeData(TempDir & obyVersionArrived.GetXmlFIleName, obyVersionArrived)
                'Upgrade application engine
                If obyAction.IdAction = EnumSincAction.UpdateSinc Then
                    If IO.File.Exists(IO.Path.Combine(CommonDataDir, "STARTSINC.TXT")) Then
                        Try
                            IO.File.Delete(IO.Path.Combine(CommonDataDir, "STARTSINC.TXT"))
                        Catch ex As Exception
                            Call AddLogMessage(EnumLogMessage.DeletingFile, obyversion, ex, IO.Path.Combine(CommonDataDir, "STARTSINC.TXT"))
                            Return False
                        End Try

                    End If
                    Try
                        Call Shell(IO.Path.Combine(ApplicationDir, "sincrestart.exe"), AppWinStyle.MaximizedFocus)
                    Catch ex As Exception
                        Call AddLogMessage(EnumLogMessage.ShellStart, obyversion, ex, "sincrestart.exe")
                    End Try

                End If

                'Execute action
                If obyAction.LocalExecution Or ApplicationSetting.ForceAsUser Then
                    Executor = LocalExecutor
                Else
                    Executor = RemoteActionExecutor(obyversion, RemoteExecutor)
                    AlreadyExecuted = True
                End If

                If Not Executor Is Nothing Then

                    Dim Completed As Boolean
                    Completed = False
                    ' ExecuteAction runs off the UI thread. If it throws, the exception is logged
                    ' and Completed is set to True, and the check after the wait turns that flag
                    ' into a False result.
                    Dim task As New Threading.Tasks.Task(Sub()
                                                             Try
                                                                 obyerrors = Executor.ExecuteAction(obyAction)
                                                             Catch ex As Exception
                                                                 Call AddLogMessage(EnumLogMessage.ExecutingRemote, obyversion, ex)
                                                                 Executor = Nothing
                                                                 Completed = True
                                                             End Try

                                                         End Sub)
                    task.Start()
                    While Not task.IsCompleted
                        Application.DoEvents()
                    End While
                    If Completed Then Return False

                    ' Errors from an action marked NonFatalError are dropped and the loop
                    ' continues; any other action with errors logs each of them and stops the
                    ' patch.
                    If obyerrors.Count > 0 Then
                        'Ricerco errori fatali
                        If Not obyAction.NonFatalError Then

                            For Each theError In obyerrors
                                Call AddLogMessage(theError.MessageCode, obyversion, theError.Ex, theError.Parameter)
                            Next
                            Executor = Nothing
                            Return False
                        Else
                            'Errore non fatale Pulisco lista errori
                            obyerrors.Clear()
                        End If
                    End If
                Else
                    ' The service could not be reached: RemoteActionExecutor has logged it.
                    Return False
                End If
            Loop

            'Remove flag Executing &  set Registry version
            obyerrors.Clear()
            ' Once every action has run, the version number is written to the registry.
            ' ForceAsUser selects the executor here, since no single action is involved.
            Try
                If ApplicationSetting.ForceAsUser Then
                    Executor = LocalExecutor
                Else
                    Executor = RemoteActionExecutor(obyversion, RemoteExecutor)
                    AlreadyExecuted = True
                End If

                If Not Executor Is Nothing Then
                    Executor.UpdateRegistryVersion(obyversion.RegistryName, obyversion.Version, obyerrors)
                Else
                    Return False
                End If
            Catch ex As Exception
                Call AddLogMessage(EnumLogMessage.ExecutingRemote, obyversion, ex)
                Return False
            End Try

            ' Errors returned by UpdateRegistryVersion are logged one by one and fail the patch,
            ' so the zip is kept.
            If obyerrors.Count <> 0 Then
                For Each theError In obyerrors
                    Call AddLogMessage(theError.MessageCode, obyversion, theError.Ex, theError.Parameter)
                Next
                Executor = Nothing
                Return False
            End If

            'Release RemoteExecutor
            RemoteExecutor = Nothing

            'remove zipfile
            Try
                ' Failing to delete the zip is logged but does not change the True result, since
                ' the version is already applied.
                IO.File.Delete(IO.Path.Combine(DownloadDir, obyversion.GetZipFIleName))
            Catch ex As Exception
                Call AddLogMessage(EnumLogMessage.DeletingFile, obyversion, ex)
            End Try
        End If
        Return True
    End Function

    ''' <summary>
    ''' When no executor is passed in, connects to the IPC server through .NET remoting and asks it
    ''' to load LorveVex.dll from the startup folder and create a ClsActionExecutor there. The new
    ''' executor then gets the RegistryName and its application variables. A failure is logged as
    ''' CreatingRemote. The return value is whatever had been assigned before the failure, Nothing
    ''' if the object was never created.
    ''' </summary>
    Public Shared Function RemoteActionExecutor(obyversion As clsVersion, obyRemoteExecutor As ClsActionExecutor) As ClsActionExecutor
        If obyRemoteExecutor Is Nothing Then
            Try
                Dim AssemblyObject As ISharedAssemblyInterface
                AssemblyObject = DirectCast(Activator.GetObject(GetType(ISharedAssemblyInterface), "ipc://BELLATRO_SERVER/clsIPCmessage"), ISharedAssemblyInterface)
                obyRemoteExecutor = CType(AssemblyObject.getAssemblyobject(Application.StartupPath & "\LorveVex.dll", "LorveVex.ClsActionExecutor"), ClsActionExecutor)

                'Passo al gestore LorveVex il software da aggiornare
                obyRemoteExecutor.RegistryName = obyversion.RegistryName

                'Imposto nel gestore IPC le  variabili passatemi 
                obyRemoteExecutor.SetApplicationVar()
            Catch ex As Exception
                Call AddLogMessage(EnumLogMessage.CreatingRemote, obyversion, ex)
            End Try

        End If
        Return obyRemoteExecutor

    End Function

    'Estrae i file scompattandoli in un directory temporanea release
    'Return True se l'operazione va a buon fine
    Public Shared Function Task_ExtractZipFile(archiveFilenameIn As String, password As String, outFolder As String, Blocking As Boolean, Versione As clsVersion) As Boolean
        Dim Back As Boolean = False
        Dim T As New System.Threading.Tasks.Task(Sub()
                                                     Back = ExtractZipFile(archiveFilenameIn, password, outFolder, Blocking, Versione)
                                                 End Sub)
        T.Start()
        While Not T.IsCompleted
            Application.DoEvents()
        End While
        Return Back
    End Function

    ''' <summary>
    ''' Extracts every file entry of the archive into outFolder, creating subfolders as needed. With
    ''' Blocking set, the first rejected entry, failed entry or unopenable archive returns False.
    ''' Without it, each failure is logged and skipped, and the result is still True.
    ''' </summary>
    Public Shared Function ExtractZipFile(archiveFilenameIn As String, password As String, outFolder As String, Blocking As Boolean, Versione As clsVersion) As Boolean
        Dim zf As ZipFile = Nothing
        Dim FileOut As String = ""

        Debug.WriteLine("ExtractZipFile" & archiveFilenameIn)
        Dim fs As FileStream = Nothing
        Try
            fs = File.OpenRead(archiveFilenameIn)
            zf = New ZipFile(fs)
            If (Not String.IsNullOrEmpty(password)) Then
                zf.Password = password     ' AES encrypted entries are handled automatically
            End If
            For Each zipEntry As ZipEntry In zf
                If Not zipEntry.IsFile Then
                    Continue For           ' Ignore directories
                End If

                Try
                    Dim entryFileName As String = zipEntry.Name
                    Dim buffer As Byte() = New Byte(4096 - 1) {}     ' 4K is optimum
                    FileOut = Path.Combine(outFolder, entryFileName)
                    ' Entries whose resolved path falls outside outFolder, such as "..\x.dll", are
                    ' logged and not written.
                    If Not IsInsideFolder(outFolder, FileOut) Then
                        Call AddLogMessage(EnumLogMessage.UnzippingFile, Versione, Nothing, FileOut)
                        If Blocking Then Return False
                        Continue For
                    End If
                    ' Unzip file in buffered chunks. This is just as fast as unpacking
                    ' to a buffer the full size of the file, but does not waste memory.
                    ' The "Using" will close the stream even if an exception occurs.
                    Dim zipStream As Stream = zf.GetInputStream(zipEntry)
                    Dim dirName As String = IO.Path.GetDirectoryName(FileOut)

                    ' An entry's folder is created before its file, because File.Create does not
                    ' create missing folders.
                    If dirName.Length > 0 Then IO.Directory.CreateDirectory(dirName)

                    Using streamWriter As FileStream = File.Create(FileOut)
                        StreamUtils.Copy(zipStream, streamWriter, buffer)
                    End Using
                Catch ex As Exception
                    Call AddLogMessage(EnumLogMessage.UnzippingFile, Versione, ex, FileOut)
                    If Blocking Then Return False

                End Try
            Next
        Catch ex As Exception
            Call AddLogMessage(EnumLogMessage.OpeningArchive, Versione, ex, archiveFilenameIn)
            If Blocking Then Return False
        Finally
            If zf IsNot Nothing Then
                ' IsStreamOwner makes Close also close fs; when ZipFile could not be built, fs is
                ' closed directly.
                zf.IsStreamOwner = True
                ' Makes close also shut the underlying stream
                ' Ensure we release resources
                zf.Close()
            ElseIf fs IsNot Nothing Then
                fs.Close()
            End If
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Resolves both paths and checks that the candidate starts with the base folder plus a
    ''' trailing separator, ignoring case. For example, with base "C:\T" the candidate
    ''' "C:\T\a\b.dll" is inside, while "C:\T2\x" is not, because "C:\T\" is not its prefix. An
    ''' empty folder means the current directory.
    ''' </summary>
    Private Shared Function IsInsideFolder(folder As String, candidate As String) As Boolean
        Dim basePath As String = Path.GetFullPath(If(String.IsNullOrEmpty(folder), ".", folder))
        If Not basePath.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
            basePath &= Path.DirectorySeparatorChar
        End If
        Return Path.GetFullPath(candidate).StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' When a version is given and gc_software has an entry for its RegistryName, the error goes
    ''' into that entry's ErrorList for the report built by CmdErrori. Otherwise it is shown at once
    ''' in a message box.
    ''' </summary>
    Public Shared Sub AddLogMessage(statement As Integer, obyversion As clsVersion, ex As Exception, Optional parameter As String = "")
        Dim ErrorMess As New clsErrorMessage(statement, ex, parameter)
        If Not obyversion Is Nothing Then
            Dim AppSoftDaAggiornare As ClsAppSoftware = gc_software.Item(obyversion.RegistryName)
            If Not AppSoftDaAggiornare Is Nothing Then
                'Aggiungo errore software
                AppSoftDaAggiornare.ErrorList.Add(ErrorMess)
                Return
            End If
        End If

        MessageBox.Show(ErrorMessageToString(ErrorMess))
    End Sub

    Public Shared Function ErrorMessageToString(Message As clsErrorMessage) As String
        Dim MessageBack As String
        ' The message code is padded to two digits to form the translation key, so code 7 looks up
        ' "ERRORE07" and code 12 "ERRORE12".
        MessageBack = Traduzione("ERRORE" & Format(Message.MessageCode, "00"))
        If Not Message.Ex Is Nothing Then
            MessageBack = MessageBack & " " & Message.Ex.Message
        End If
        If Message.Parameter <> "" Then
            MessageBack = MessageBack & " " & Traduzione("PARAMETRO") & Message.Parameter
        End If
        Return MessageBack
    End Function
    ''' <summary>
    ''' Builds a translated text report with the date, user, machine, OS and processor data and RAM.
    ''' It then adds each software under version control, with its installed version and any
    ''' collected errors, plus the update mode. The report is written to TempPath and opened with
    ''' the program the shell associates with it.
    ''' </summary>
    Public Shared Sub CmdErrori()
        Dim ObjComputerInfo As New ComputerInfo

        Dim strError As New StringBuilder

        strError.AppendLine(String.Format(Traduzione("INTESTAZIONE_ERRORI"), Format(Now, "Short Date"), Format(Now, "Short Time")))
        strError.AppendLine(Traduzione("DATI_COMPUTER"))
        strError.AppendLine(String.Format(Traduzione("NOME_UTENTE"), Environment.UserName))
        strError.AppendLine(String.Format(Traduzione("NOME_COMPUTER"), Environment.MachineName))
        ' The 64 BIT label depends only on whether the ProgramFiles(x86) folder exists; an unset
        ' variable gives " 32 BIT".
        strError.AppendLine(String.Format(Traduzione("SISTEMA_OPERATIVO"), Environment.OSVersion.VersionString, IIf(System.IO.Directory.Exists(Environment.GetEnvironmentVariable("ProgramFiles(x86)")) = False, " 32 BIT", " 64 BIT")))
        ' Integer division by 1048576 converts bytes to megabytes, so 8589934592 bytes prints as
        ' 8192.
        strError.AppendLine(String.Format(Traduzione("RAM"), ObjComputerInfo.TotalPhysicalMemory \ 1048576, Traduzione("MB")))
        strError.AppendLine(String.Format(Traduzione("ARCHITETTURA_PROCESSORE"), Environment.ExpandEnvironmentVariables("%PROCESSOR_ARCHITECTURE%")))
        strError.AppendLine(String.Format(Traduzione("IDENTIFICATORE_PROCESSORE"), Environment.ExpandEnvironmentVariables("%PROCESSOR_IDENTIFIER%")))
        strError.AppendLine(String.Format(Traduzione("LIVELLO_PROCESSORE"), Environment.ExpandEnvironmentVariables("%PROCESSOR_LEVEL%")))
        strError.AppendLine(String.Format(Traduzione("RELEASE_PROCESSORE"), Environment.ExpandEnvironmentVariables("%PROCESSOR_REVISION%")))


        gc_software.Values.ToList.FindAll(Function(Software) Software.ControlloVersione).ForEach(Sub(Software)
                                                                                                      strError.AppendLine()
                                                                                                      strError.AppendLine(Software.Titolo)

                                                                                                      If Software.Installato = False Then
                                                                                                          strError.AppendLine(String.Format(Traduzione("VERSIONE_ATTUALE"), Traduzione("SOFTWARE_NON_INSTALLATO")))

                                                                                                      Else
                                                                                                          strError.AppendLine(String.Format(Traduzione("VERSIONE_ATTUALE"), Software.VersioneInstallata))
                                                                                                      End If
                                                                                                      If Software.ErrorList.Count > 0 Then
                                                                                                          'Writing error word
                                                                                                          strError.AppendLine(Traduzione("ERRORI"))
                                                                                                          Software.ErrorList.ForEach(Sub(Errore) strError.AppendLine(ErrorMessageToString(Errore)))

                                                                                                      End If

                                                                                                  End Sub)

        strError.AppendLine()
        strError.AppendLine(String.Format(Traduzione("TIPOLOGIA_AGGIORNAMENTO"), ApplicationSetting.UpdateMode))


        Dim Filename As String = Traduzione("ERROR_FILENAME")

        ' The built-in Error_FileName is used when the translation gives no file name.
        If String.IsNullOrEmpty(Filename) Then
            Filename = Error_FileName
        End If
        Try
            My.Computer.FileSystem.WriteAllText(IO.Path.Combine(ApplicationInfo.TempPath, Filename), strError.ToString, False)
            Process.Start(IO.Path.Combine(ApplicationInfo.TempPath, Filename))
        Catch ex As Exception
            Call ShowError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Runs a complete update. It clears earlier errors and sets Status to AggiornamentoInCorso.
    ''' For each software it downloads the versions whose zip is missing or has a different hash.
    ''' When no download was interrupted, it applies all versions in order and sets the final
    ''' status. An interrupted download skips the install, shows its exception if one was stored,
    ''' and re-checks the status.
    ''' </summary>
    Public Shared Sub AggiornaSoftware(ListaSoftware As List(Of ClsAppSoftware))
        Dim ResumeExecute As Tuple(Of Boolean, Exception) = Nothing

        'Pulizia errori per ogni sw
        Call ExcuteAction(EnumCommandMsg.Start_Update)
        gc_software.Values.ToList.ForEach(Sub(s) s.ErrorList.Clear())

        'Portiamo lo stato in aggiornamento in corso
        Status = EnumStatus.AggiornamentoInCorso
        ' BeginInvoke posts the status refresh to the UI thread without waiting; the DoEvents call
        ' below lets it run before the work starts.
        FrmMain.BeginInvoke(Sub()
                                ' Recupero stato corrente
                                Call ExcuteAction(EnumCommandMsg.Update_status)
                            End Sub)


        Application.DoEvents()

        ' Recupero lista versioni da aggiornare
        Dim AllVersions As New List(Of clsVersion)
        Dim spaceFull As Boolean
        Dim updateError As Boolean
        spaceFull = False
        updateError = False

        ' A single DownloadData object is reused for every software: Software and
        ' VersioniDaScaricare are replaced each time, while DownloadInterrupted carries over to
        ' end the loop.
        Dim DownloadVersion As New DownloadData With {.DownloadInterrupted = False, .DownloadException = Nothing}
        For Each ASoftware In ListaSoftware
            'Aggiorno intestazione
            Call ExcuteAction(EnumCommandMsg.SetSoftwarePicture, ASoftware)
            Dim VersionList As New List(Of clsVersion)
            Dim VersionToDownload As New List(Of clsVersion)
            VersionList = ASoftware.GetVersionToUpdate

            'Valido i dati dowload

            VersionList.FindAll(Function(Versione)
                                    'Validazione crc 
                                    Dim FilePath As String = IO.Path.Combine(ApplicationInfo.ApplicationDownloadDir, Versione.GetZipFIleName)
                                    ' A zip that is already present and whose SHA-1 matches
                                    ' Versione.Crc is not downloaded again; a missing file or a
                                    ' different hash puts the version on the download list.
                                    If IO.File.Exists(FilePath) Then
                                        'Correttamento scaricato
                                        Dim Crc As String = GetCrc(FilePath)
                                        If Versione.Crc = Crc Then
                                            'File già scaricato non devo farlo
                                            Return False
                                        End If
                                    End If
                                    Return True
                                End Function).ForEach(Sub(Versione)
                                                          VersionToDownload.Add(Versione)
                                                      End Sub)

            If VersionToDownload.Count > 0 Then

                With DownloadVersion
                    .Software = ASoftware
                    .VersioniDaScaricare = VersionToDownload
                End With

                ' The DownloadVersion handler fills in DownloadInterrupted and DownloadException,
                ' which the checks below read.
                ExcuteAction(EnumCommandMsg.DownloadVersion, DownloadVersion)

            End If

            ' Every version to update is queued for install, whether it was just downloaded or
            ' already on disk.
            AllVersions.AddRange(VersionList)
            If DownloadVersion.DownloadInterrupted Then Exit For
        Next

        If Not DownloadVersion.DownloadInterrupted Then
            'Download Versione Completato!
            'Inizio installazione
            Call ExcuteAction(EnumCommandMsg.Status_Message, UsrCtlStato.EnumStatoBottone.InstallazioneInCorso)
            ApplicaVersione(AllVersions, False)

            ' An error recorded for any software, not only those in ListaSoftware, marks the whole
            ' update as failed.
            If gc_software.Values.ToList.FirstOrDefault(Function(s) s.ErrorList.Count > 0) IsNot Nothing Then
                updateError = True
            End If

            'Imposto lo stato
            If updateError Then
                Status = EnumStatus.ErroreInstallazione
            Else
                Status = CheckUpdateStatus()
            End If

            Call ExcuteAction(EnumCommandMsg.End_Update)
            Call ExcuteAction(EnumCommandMsg.Update_status)
        Else
            'Mostro errori se presenti sulla console
            If DownloadVersion.DownloadException IsNot Nothing Then
                Call ShowError(DownloadVersion.DownloadException)
            End If
            Call ExcuteAction(EnumCommandMsg.End_Update)

            Status = CheckUpdateStatus()
            Call ExcuteAction(EnumCommandMsg.Update_status)
        End If


    End Sub
    ''' <summary>
    ''' Applies the versions in list order. Before each one, the list that is still pending is saved
    ''' to PendingUpdate.xml, so an interruption leaves the unapplied versions on disk. The first
    ''' failed version stops the loop and stays in the list with all later ones.
    ''' </summary>
    Private Shared Sub ApplicaVersione(listaVersioni As List(Of clsVersion), ResumeExecute As Boolean)

        Do While listaVersioni.Count > 0
            'Serializo lista rimanente in modo da poter chiudere in qualsiasi momento 
            Call SerializeData(IO.Path.Combine(ApplicationInfo.ApplicationCommonDataDir, "PendingUpdate.xml"), listaVersioni)

            Dim Versione = listaVersioni.FirstOrDefault
            ' ExecutePatch returns an untyped value, so its result is converted to Boolean here.
            If CBool(ExecutePatch(Versione, ResumeExecute)) Then
                'Rimuovo versione da elenco
                listaVersioni.Remove(listaVersioni(0))
            Else
                Exit Do
            End If

        Loop
        ' What is left, nothing once every version is applied, so that a resume does not apply one again.
        Call SerializeData(IO.Path.Combine(ApplicationInfo.ApplicationCommonDataDir, "PendingUpdate.xml"), listaVersioni)

    End Sub

    ''' <summary>
    ''' Reloads the versions left in PendingUpdate.xml and applies them in resume mode, so
    ''' ExecutePatch reuses an action XML already extracted in TempPath. If the file cannot be read,
    ''' nothing runs.
    ''' </summary>
    Public Shared Sub ResumeUpdate()
        Dim AllVersions As New List(Of clsVersion)

        If DeSerializeData(IO.Path.Combine(ApplicationInfo.ApplicationCommonDataDir, "PendingUpdate.xml"), AllVersions, True) Then
            'Avvio esecuzione aggiornamento
            ApplicaVersione(AllVersions, True)
        End If

    End Sub
    ''' <summary>
    ''' Carries one software's download request to the DownloadVersion action, and brings back
    ''' whether the download was interrupted and the exception that caused it.
    ''' </summary>
    Public Class DownloadData
        Public Property Software As ClsAppSoftware
        Public Property VersioniDaScaricare As List(Of clsVersion)
        Public Property DownloadInterrupted As Boolean
        Public Property DownloadException As Exception
    End Class

End Class
