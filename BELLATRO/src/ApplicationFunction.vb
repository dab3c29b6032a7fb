Option Compare Text

Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports System.IO
Imports System.Runtime.Remoting.Channels.Ipc
Imports System.Security.AccessControl
Imports System.Security.Principal
Imports System.Runtime.Remoting.Channels
Imports System.Globalization
Imports System.Threading
Imports System.Runtime.Remoting
Imports ICSharpCode.SharpZipLib


''' <summary>
''' Application-wide shared state and helpers for an updater: it resolves the data folders, loads
''' settings and the product catalogue from XML, downloads the catalogue and patch archives, and
''' applies patches version by version. Because of Option Compare Text, every `=`, `&lt;&gt;`,
''' `&gt;` and `Select Case` on strings in this class ignores case. For example, a language of "it",
''' an UpdateMode of "download" and a registry name of "bellatro2" all match their upper-case
''' literals.
''' </summary>
Public Class ApplicationFunction
    ''' <summary>
    ''' Starts as True until SetDebugMode runs. Any code that reads DebugMode before Start sees the
    ''' development setting.
    ''' </summary>
    Private Shared v_DebugMode As Boolean = True
    Public Shared Property DebugMode As Boolean
        Get
            Return v_DebugMode
        End Get
        Set(ByVal value As Boolean)
            v_DebugMode = value
        End Set
    End Property

    ''' <summary>
    ''' Must run before anything that uses the folder fields, which is why Start calls it first. A
    ''' Develop.txt file next to the executable selects a development layout, with data in a
    ''' GWSINCDATA folder beside the startup folder. Otherwise data lives in a per-program folder
    ''' under the machine-wide common application data folder. ApplicationTempDir is built from
    ''' ApplicationCommonDataDir, so it is assigned last.
    ''' </summary>
    Public Shared Sub SetDebugMode()
        If FileIO.FileSystem.FileExists(Application.StartupPath & "\" & "Develop.txt") Then
            DebugMode = True
        Else
            DebugMode = False
        End If


        ' FullName normalises the startup path, and the trailing "\" lets later code append file
        ' names directly.
        ApplicationDataDir = FileIO.FileSystem.GetDirectoryInfo(Application.StartupPath).FullName & "\"

        If DebugMode Then
            ' For a startup folder of C:\App\bin this gives C:\App\bin\..\GWSINCDATA\Download\,
            ' which file APIs resolve to C:\App\GWSINCDATA\Download\.
            ApplicationDownloadDir = ApplicationDataDir & "..\GWSINCDATA\Download\"
            ApplicationCommonDataDir = ApplicationDataDir & "..\GWSINCDATA\"
        Else
            ApplicationDownloadDir = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & ProgramName & "\Download\\"
            ApplicationCommonDataDir = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & ProgramName & "\"
        End If

        ApplicationTempDir = ApplicationCommonDataDir & "TempFolder\"

    End Sub

    ''' <summary>
    ''' Holds the current catalogue. Start loads it from disk, CheckUpdates may replace it with a
    ''' downloaded copy, and UpdateSoftwareData builds the per-software list from its SoftwareList.
    ''' </summary>
    Public Shared BellaTroObject As New BellaTroShared.ClsBellaTro
    Public Shared ApplicationSetting As New ClsApplicationSettings
    Public obyData As BellaTroShared.ClsBellaTro
    Public Shared ApplicationDataDir As String
    Public Shared ApplicationDownloadDir As String
    Public Shared ApplicationCommonDataDir As String
    Public Shared ApplicationTempDir As String

    ''' <summary>
    ''' A relative folder name, appended by CreateSpecialDir under the program folder.
    ''' </summary>
    Public Const DownloadDir As String = "Download\"
    ''' <summary>
    ''' Set by ExecutePatch for the version being applied, so that ExtractZipFile can log its
    ''' failures against that version.
    ''' </summary>
    Public Shared CurrentVersion As BellaTroShared.clsVersion
    ''' <summary>
    ''' Assigned by UpdateSoftwareData to the catalogue entry whose RegistryName is "BELLATRO2".
    ''' GetText and GetBellaTroVersion depend on it and fall back when it is Nothing.
    ''' </summary>
    Public Shared SoftwareBellaTro As BellaTroShared.clsSoftware
    ''' <summary>
    ''' Default language code, replaced in Start by the value LoadLanguage resolves from the
    ''' registry.
    ''' </summary>
    Public Shared LinguaCorrente As String = "IT"
    Public Shared ReadOnly Property ProgramName() As String
        Get
            Return "BELLATRO"
        End Get
    End Property

    ''' <summary>
    ''' Startup sequence: folders, then language, then catalogue, then settings, then the download
    ''' URL. CreateSpecialDir always works under the common application data folder, even in debug
    ''' mode, where the other data folders point elsewhere.
    ''' </summary>
    Public Shared Sub Start()

        SetDebugMode()
        CreateSpecialDir(Environment.SpecialFolder.CommonApplicationData)
        LinguaCorrente = LoadLanguage()
        ' Errors are not shown here (ShowErr is False). A missing or unreadable catalogue falls
        ' back to an old LastUpdate, so that CheckUpdates accepts any downloaded catalogue dated
        ' on or after it.
        If DeSerializeData(ApplicationCommonDataDir & "\BELLATRO.XML", BellaTroObject, False) = False Then
            BellaTroObject.LastUpdate = Date.Parse("2001/01/01")
        End If
        ' On failure ApplicationSetting keeps its freshly constructed defaults.
        DeSerializeData(ApplicationCommonDataDir & "SETTINGS.XML", ApplicationSetting, False)
        ' On first run a GUID becomes the user id and is saved at once, so the same id is reused
        ' on later runs.
        If ApplicationSetting.UsrID = "" Then
            ApplicationSetting.UsrID = System.Guid.NewGuid.ToString
            SerializeData(ApplicationCommonDataDir & "SETTINGS.XML", ApplicationSetting)
        End If
        ' This assignment happens after the settings were saved, so the on-disk UpdateMode is not
        ' changed by it. In memory, CheckUpdates then takes the HTTP branch unless something
        ' resets UpdateMode.
        ApplicationSetting.UpdateMode = "DOWNLOAD" 'we want to force all to be up to date
        ' Registry.GetValue returns the "" default when the value is missing and Nothing when the
        ' key is missing. Nothing compares equal to "" in VB, so either case falls through to the
        ' Wow6432Node (32-bit view) lookup.
        ApplicationSetting.DownloadUrl = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Zenbeto\BELLATRO2", "DOWNLOADURL", "")
        If ApplicationSetting.DownloadUrl = "" Then
            ApplicationSetting.DownloadUrl = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Wow6432Node\Zenbeto\BELLATRO2", "DOWNLOADURL", "")
        End If

    End Sub
    ''' <summary>
    ''' Creates &lt;folder&gt;\BELLATRO and its Download subfolder. A creation failure is shown in a
    ''' message box instead of being thrown, so Start carries on.
    ''' </summary>
    Public Shared Sub CreateSpecialDir(ByVal d As Environment.SpecialFolder)

        If Not System.IO.Directory.Exists(Environment.GetFolderPath(d) & "\" & ProgramName) Then
            Try
                System.IO.Directory.CreateDirectory(Environment.GetFolderPath(d) & "\" & ProgramName)
            Catch ex As Exception
                ShowError(ex)

            End Try
        End If
        If Not System.IO.Directory.Exists(Environment.GetFolderPath(d) & "\" & ProgramName & "\" & DownloadDir) Then
            Try
                System.IO.Directory.CreateDirectory(Environment.GetFolderPath(d) & "\" & ProgramName & "\" & DownloadDir)
            Catch ex As Exception
                ShowError(ex)
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Both overloads are the message-box error sink used by the serialization and file helpers in
    ''' this class.
    ''' </summary>
    Public Shared Sub ShowError(ByVal e As Exception)
        MessageBox.Show(e.Message)
    End Sub
    Public Shared Sub ShowError(ByVal text As String)
        MessageBox.Show(text)
    End Sub
    ''' <summary>
    ''' Writes Data as XML using its runtime type, after deleting any existing file. Any failure is
    ''' shown and turned into False. A failure after the delete leaves no earlier copy of the file.
    ''' A Nothing Data fails at GetType and is also reported as False.
    ''' </summary>
    Public Shared Function SerializeData(ByVal FileName As String, ByVal Data As Object) As Boolean
        Dim fs As FileStream = Nothing
        Try
            If File.Exists(FileName) Then
                File.Delete(FileName)
            End If
            fs = New FileStream(FileName, FileMode.Create)

            Dim serializer As _
           New XmlSerializer(Data.GetType)
            serializer.Serialize(fs, Data)
            Return True
        Catch ex As Exception
            ShowError(ex)
            Return False
        Finally
            If fs IsNot Nothing Then
                fs.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Data is ByRef so that the caller's variable receives the deserialized object. The caller
    ''' must pass a non-Nothing instance, because its type chooses the serializer. On failure the
    ''' caller's original object is left in place and False is returned; the error is shown only
    ''' when ShowErr is True.
    ''' </summary>
    Public Shared Function DeSerializeData(ByVal FileName As String, ByRef Data As Object, Optional ByVal ShowErr As Boolean = True) As Boolean
        Dim fs As FileStream = Nothing
        Try

            fs = New FileStream(FileName, FileMode.Open, FileAccess.Read)

            Dim serializer As New XmlSerializer(Data.GetType)


            ' Deserialize returns a new object. References held elsewhere to the old instance
            ' still see the old data.
            Data = serializer.Deserialize(fs)
            fs.Close()
            Return True
        Catch ex As Exception
            If fs IsNot Nothing Then
                fs.Close()
            End If
            If ShowErr Then
                ShowError(ex)
            End If
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Finds the language code by checking four places in order: the current-user key, then the
    ''' local-machine key, then both again under Wow6432Node. The first non-empty value wins. It
    ''' then sets the calling thread's cultures and returns the code, with "IT" as the fallback.
    ''' </summary>
    Public Shared Function LoadLanguage() As String
        Dim key As String
        Dim strLanguage As String = ""
        key = "SOFTWARE\ZENBETO\BELLATRO2"
        Dim Registrykey As Microsoft.Win32.RegistryKey

        Registrykey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(key)
        If Not (Registrykey Is Nothing) Then
            ' Appending "" turns a missing value (Nothing) into "". The local-machine reads skip
            ' this, but Nothing still compares equal to "", so the next lookup still runs.
            strLanguage = Registrykey.GetValue("Language") & ""
            Registrykey.Close()
        End If
        If strLanguage = "" Then
            Registrykey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(key)
            If Not (Registrykey Is Nothing) Then
                strLanguage = Registrykey.GetValue("Language")
                Registrykey.Close()
            End If
        End If
        key = "SOFTWARE\Wow6432Node\ZENBETO\BELLATRO2"
        If strLanguage = "" Then
            Registrykey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(key)
            If Not (Registrykey Is Nothing) Then
                strLanguage = Registrykey.GetValue("Language") & ""
                Registrykey.Close()
            End If
        End If
        If strLanguage = "" Then
            Registrykey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(key)
            If Not (Registrykey Is Nothing) Then
                strLanguage = Registrykey.GetValue("Language")
                Registrykey.Close()
            End If
        End If


        ' Under Option Compare Text a stored "en" matches Case "EN" and selects en-GB. The
        ' returned code keeps the stored case ("en"), and the later comparisons on LinguaCorrente
        ' are case-insensitive too. Nothing or an unknown code reaches Case Else.
        Select Case strLanguage
            Case "IT"
                Thread.CurrentThread.CurrentCulture = New CultureInfo("it-IT")
                Thread.CurrentThread.CurrentUICulture = New CultureInfo("it-IT")
            Case "EN"
                Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-GB")
                Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en-GB")
            Case "ES"
                Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("es-ES")
                Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("es-ES")
            Case "DE"
                Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("de-DE")
                Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("de-DE")
            Case "FR"
                Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("fr-FR")
                Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("fr-FR")
            Case Else
                strLanguage = "IT"
                Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("it-IT")
                Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("it-IT")
        End Select

        ' Cloning gives writable copies of the culture and its number format, so the currency
        ' symbol can be changed. Only CurrentCulture gets the euro symbol, for every language
        ' including en-GB. CurrentUICulture and other threads are untouched.
        Dim MyCultureInfo As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture.Clone()
        Dim MyNumberFormatInfo As System.Globalization.NumberFormatInfo = System.Globalization.NumberFormatInfo.CurrentInfo.Clone()
        MyNumberFormatInfo.CurrencySymbol = "€"
        MyCultureInfo.NumberFormat = MyNumberFormatInfo
        System.Threading.Thread.CurrentThread.CurrentCulture = MyCultureInfo

        Return strLanguage
    End Function

    Public Shared Function CorrectPath(ByVal path As String) As String
        If path.EndsWith("/") Then Return path
        Return path & "/"
    End Function

    ''' <summary>
    ''' Shared failure flag for patching. It is set by ExtractZipFile in blocking mode, by
    ''' ExecutePatch and by RemoteActionExecutor, and ApplyPatch resets it and merges the old value
    ''' back.
    ''' </summary>
    Public Shared UpdateFatalError As Boolean = False
    ''' <summary>
    ''' Fetches the configuration file, either as a file copy from AlternatePatchDir or over HTTP
    ''' into the download folder, and deserializes it. If it is not older than the current catalogue
    ''' it becomes BellaTroObject and the file moves to the common data folder, and the result is
    ''' True. Otherwise the result is whether an HTTP download happened.
    ''' </summary>
    Public Shared Function CheckUpdates() As Boolean

        Dim objData As New BellaTroShared.ClsBellaTro
        Dim ConfigFileDownloaded As Boolean

        Dim DirectDownloaded As Boolean = False

        If ApplicationSetting.UpdateMode <> "DOWNLOAD" Then
            Try
                FileIO.FileSystem.CopyFile(BellaTroShared.clsSharedUtilities.FIlePath(ApplicationSetting.AlternatePatchDir) & BellaTroShared.ClsBellaTro.ConfigurationFile, ApplicationDownloadDir & BellaTroShared.ClsBellaTro.ConfigurationFile, True)
                ' Copy errors are swallowed, so ConfigFileDownloaded simply stays False.
                ConfigFileDownloaded = True
            Catch ex As Exception

            End Try
        Else
            DirectDownloaded = DirectUpDate(BellaTroShared.clsSharedUtilities.WebPath(ApplicationSetting.DownloadUrl) & BellaTroShared.ClsBellaTro.ConfigurationFile, ApplicationDownloadDir & BellaTroShared.ClsBellaTro.ConfigurationFile)
        End If

        If DirectDownloaded Or ConfigFileDownloaded Then
            If DeSerializeData(String.Format("{0}\{1}", ApplicationDownloadDir, BellaTroShared.ClsBellaTro.ConfigurationFile), objData) = True Then

                ' The comparison is >=, so a catalogue with the same date still replaces the
                ' current one. With the 2001/01/01 fallback from Start, any real catalogue is
                ' accepted.
                If objData.LastUpdate >= BellaTroObject.LastUpdate Then
                    BellaTroObject = objData
                    Try
                        ' The existing copy is deleted first because File.Move fails when the
                        ' destination already exists.
                        System.IO.File.Delete(ApplicationCommonDataDir & BellaTroShared.ClsBellaTro.ConfigurationFile)
                    Catch ex As Exception
                        ShowError(ex)
                    End Try
                    Try
                        System.IO.File.Move(ApplicationDownloadDir & BellaTroShared.ClsBellaTro.ConfigurationFile, ApplicationCommonDataDir & BellaTroShared.ClsBellaTro.ConfigurationFile)
                    Catch ex As Exception
                        ShowError(ex)
                    End Try

                    ' When the download is older, control falls through: the file stays in the
                    ' download folder and the result is DirectDownloaded.
                    Return True
                End If
            Else
                ' A download that cannot be deserialized is deleted so it is not read again later.
                Try
                    System.IO.File.Delete(ApplicationDownloadDir & BellaTroShared.ClsBellaTro.ConfigurationFile)

                Catch ex As Exception
                    ShowError(ex)
                End Try

            End If
        End If
        Return DirectDownloaded
    End Function
    ''' <summary>
    ''' The parameters are untyped (Object). Only an HttpWebRequest branch downloads: it advertises
    ''' gzip and deflate, then wraps the response stream in the matching decompressor based on
    ''' Content-Encoding. The body is read entirely into memory as UTF-8 text and written to the
    ''' file, replacing any existing one. Exceptions produce False.
    ''' </summary>
    Public Shared Function DirectUpdate(ByVal url, ByVal file) As Boolean
        Try
            Dim myHttpWebResponse As Net.HttpWebResponse = Nothing
            Dim MyWebRequest As Net.WebRequest = Nothing
            Dim myResponseStream As IO.Stream = Nothing
            Try


                MyWebRequest = Net.WebRequest.Create(url)

                If TypeOf (MyWebRequest) Is System.Net.HttpWebRequest Then
                    MyWebRequest.Headers.Add("Accept-Encoding", "gzip,deflate")
                    MyWebRequest.ContentType = "application/x-www-form-urlencoded"
                    myHttpWebResponse = CType(MyWebRequest.GetResponse(), Net.HttpWebResponse)
                    myResponseStream = myHttpWebResponse.GetResponseStream()
                    ' ContentEncoding is empty when the server sends no encoding, and then the raw
                    ' stream is read unchanged.
                    If myHttpWebResponse.ContentEncoding.ToLower().Contains("gzip") Then
                        myResponseStream = New System.IO.Compression.GZipStream(myResponseStream, System.IO.Compression.CompressionMode.Decompress)
                    ElseIf myHttpWebResponse.ContentEncoding.ToLower().Contains("deflate") Then
                        myResponseStream = New System.IO.Compression.DeflateStream(myResponseStream, System.IO.Compression.CompressionMode.Decompress)
                    End If
                    Dim myStreamReader As New StreamReader(myResponseStream, System.Text.Encoding.UTF8)
                    Dim ResponseText As String = myStreamReader.ReadToEnd

                    myHttpWebResponse.Close()
                    myResponseStream.Close()
                    If IO.File.Exists(file) Then
                        IO.File.Delete(file)
                    End If
                    IO.File.WriteAllText(file, ResponseText)
                Else
                    myHttpWebResponse = Nothing
                End If


            Catch ex As Exception
                Try
                    If myHttpWebResponse IsNot Nothing Then
                        myHttpWebResponse.Close()
                    End If
                Catch
                End Try
                Try
                    If myHttpWebResponse IsNot Nothing Then
                        myHttpWebResponse.Close()
                    End If
                Catch
                End Try
                Return False
            End Try

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Looks up the localized text "ERRORE" plus the code as two digits, so MessageCode 7 looks up
    ''' "ERRORE07". It then appends the exception message and a localized "PARAMETRO" label followed
    ''' by the parameter. If GetText finds no such id, the message starts with "Non tradotto".
    ''' </summary>
    Public Shared Function ErrorMessageToString(ByVal Message As BellaTroShared.clsErrorMessage) As String
        Dim MessageBack As String = GetText("ERRORE" & Format(Message.MessageCode, "00"))
        If Message.Ex IsNot Nothing Then
            MessageBack &= " " & Message.Ex.Message
        End If
        ' A Nothing parameter compares equal to "" and is skipped.
        If Message.Parameter <> "" Then
            MessageBack &= " " & GetText("PARAMETRO") & Message.Parameter
        End If
        Return MessageBack
    End Function

    ''' <summary>
    ''' When the version's software is in SoftwareDataList, the message is queued on that entry's
    ''' ErrorList to be shown later. Otherwise it is shown at once in a message box. Both a Nothing
    ''' version and an unknown registry name therefore pop up a box.
    ''' </summary>
    Public Shared Sub AddLogMessage(ByVal statement As Integer, ByVal obyversion As BellaTroShared.clsVersion, ByVal ex As Exception, Optional ByVal parameter As String = "")
        Dim LogMessage As New BellaTroShared.clsErrorMessage(statement, ex, parameter)
        If obyversion IsNot Nothing Then
            Dim obysoftwareData = GetSoftwareData(obyversion.RegistryName)
            If obysoftwareData IsNot Nothing Then
                obysoftwareData.ErrorList.Add(LogMessage)
            Else
                System.Windows.Forms.MessageBox.Show(ErrorMessageToString(LogMessage))
            End If
        Else
            System.Windows.Forms.MessageBox.Show(ErrorMessageToString(LogMessage))
        End If

    End Sub
    ''' <summary>
    ''' Extracts every file entry of the archive under outFolder, setting a password only when one
    ''' is given. A per-entry failure is logged and the loop moves on to the next entry. An archive
    ''' that cannot be opened is logged as a whole. In both cases Blocking makes the failure fatal
    ''' for the patch run.
    ''' </summary>
    Public Shared Sub ExtractZipFile(ByVal archiveFilenameIn As String, ByVal password As String, ByVal outFolder As String, ByVal Blocking As Boolean)
        Dim zf As ICSharpCode.SharpZipLib.Zip.ZipFile = Nothing
        Dim fileName As String = ""
        Dim fs As FileStream = Nothing

        Try
            fs = File.OpenRead(archiveFilenameIn)
            zf = New ICSharpCode.SharpZipLib.Zip.ZipFile(fs)
            If Not String.IsNullOrEmpty(password) Then
                zf.Password = password
            End If
            ' The trailing separator stops the prefix check from accepting a sibling folder. For
            ' example, base C:\X\Temp\ rejects C:\X\Temp2\a.txt. An empty outFolder means the
            ' current directory, which is also what Path.Combine plus GetFullPath resolve against.
            Dim baseFolder As String = Path.GetFullPath(If(String.IsNullOrEmpty(outFolder), Directory.GetCurrentDirectory(), outFolder))
            If Not baseFolder.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
                baseFolder &= Path.DirectorySeparatorChar
            End If
            ' AES encrypted entries are handled automatically
            For Each zipEntry As ICSharpCode.SharpZipLib.Zip.ZipEntry In zf
                If Not zipEntry.IsFile Then
                    Continue For
                    ' Ignore directories
                End If
                Try
                    'can happen if the file name contains undesired character
                    Dim entryFileName As String = zipEntry.Name

                    Dim buffer As Byte() = New Byte(4095) {}
                    fileName = Path.Combine(outFolder, entryFileName)
                    ' Paths are compared ignoring case, as Windows does. For outFolder C:\X\Temp,
                    ' an entry "..\a.txt" resolves to C:\X\a.txt, fails the check and is logged as
                    ' an InvalidDataException.
                    If Not Path.GetFullPath(fileName).StartsWith(baseFolder, StringComparison.OrdinalIgnoreCase) Then
                        Throw New InvalidDataException(entryFileName)
                    End If
                    Dim zipStream As Stream = zf.GetInputStream(zipEntry)

                    ' Manipulate the output filename here as desired.
                    Dim directoryName As String = Path.GetDirectoryName(fileName)
                    If directoryName.Length > 0 Then
                        Directory.CreateDirectory(directoryName)
                    End If

                    ' Unzip file in buffered chunks. This is just as fast as unpacking to a buffer the full size
                    ' of the file, but does not waste memory.
                    ' The "using" will close the stream even if an exception occurs.
                    Using streamWriter As FileStream = File.Create(fileName)
                        ' Copies through the 4 KB buffer in chunks instead of loading the whole
                        ' entry into memory.
                        ICSharpCode.SharpZipLib.Core.StreamUtils.Copy(zipStream, streamWriter, buffer)
                    End Using
                Catch ex As Exception
                    AddLogMessage(BellaTroShared.EnumLogMessage.UnzippingFile, CurrentVersion, ex, fileName)
                    If Blocking Then
                        UpdateFatalError = True
                    End If
                End Try
            Next
        Catch ex As Exception
            AddLogMessage(BellaTroShared.EnumLogMessage.OpeningArchive, CurrentVersion, ex, archiveFilenameIn)
            If Blocking Then
                UpdateFatalError = True
            End If
        Finally

            ' IsStreamOwner makes Close also close fs. If the ZipFile constructor failed, zf is
            ' Nothing and fs is closed directly.
            If zf IsNot Nothing Then
                zf.IsStreamOwner = True
                ' Makes close also shut the underlying stream
                zf.Close()
            ElseIf fs IsNot Nothing Then
                fs.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' A random GUID as name and port lets several instances register without colliding.
    ''' rejectRemoteRequests keeps the channel local to this machine, and authorizedGroup limits it
    ''' to the current Windows user. The channel is returned ByRef so the caller can later pass it
    ''' to UnRegisterChannel. Registering a second channel with the same name would throw.
    ''' </summary>
    Public Shared Sub RegisterChannel(ByRef channel As IpcChannel, ByVal name As String)
        ' create the channel in unique canalname

        Dim props As Hashtable = New Hashtable
        Dim canalname As String = System.Guid.NewGuid().ToString()
        props.Add("name", canalname)
        props.Add("portName", canalname)
        props.Add("typeFilterLevel", "Low")
        ' do not receive requests
        props.Add("rejectRemoteRequests", True)
        ' authorization to the user who runs the program only
        props.Add("authorizedGroup", WindowsIdentity.GetCurrent().Name)
        channel = New IpcChannel(props, New BinaryClientFormatterSinkProvider(props, Nothing), New BinaryServerFormatterSinkProvider(props, Nothing))
        ' register the channel
        ChannelServices.RegisterChannel(channel, False)

    End Sub
    ''' <summary>
    ''' Stops listening, unregisters the channel and clears the caller's reference. Errors are
    ''' swallowed, in which case the reference stays set.
    ''' </summary>
    Public Shared Sub UnRegisterChannel(ByRef channel As IpcChannel)
        If channel IsNot Nothing Then
            Try
                ' disables channel
                channel.StopListening(Nothing)
                ' un register the channel
                ChannelServices.UnregisterChannel(channel)
                channel = Nothing
            Catch ex As Exception
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Per-software view models, rebuilt by UpdateSoftwareData and read by DownloadPatch,
    ''' GetSoftwareData and AddLogMessage.
    ''' </summary>
    Public Shared SoftwareDataList As New List(Of clsSoftwareData)
    ''' <summary>
    ''' Rebuilds the list from BellaTroObject.SoftwareList while keeping each user selection, keyed
    ''' by RegistryName. Registry names in the old list must be unique, because Dictionary.Add
    ''' throws on a duplicate key. Software absent from the old list keeps whatever Selected value
    ''' SetData leaves.
    ''' </summary>
    Public Shared Sub UpdateSoftwareData()
        Dim data As clsSoftwareData = Nothing
        Dim soft As BellaTroShared.clsSoftware
        Dim OldSelection As New Dictionary(Of String, Boolean)

        For Each data In SoftwareDataList
            OldSelection.Add(data.Software.RegistryName, data.Selected)
        Next
        SoftwareDataList.Clear()

        For Each soft In BellaTroObject.SoftwareList

            ' If no entry matches, SoftwareBellaTro keeps its previous value.
            If soft.RegistryName = "BELLATRO2" Then SoftwareBellaTro = soft

            data = New clsSoftwareData
            data.Software = soft
            data.Order = soft.Order
            data.SetData()
            ' The old selection is restored after SetData, so it takes precedence over any value
            ' SetData assigns.
            If OldSelection.ContainsKey(data.Software.RegistryName) Then
                data.Selected = OldSelection.Item(data.Software.RegistryName)
            End If
            SoftwareDataList.Add(data)
        Next


        OldSelection.Clear()

    End Sub
    ''' <summary>
    ''' Refreshes the state of the existing entries without rebuilding them, so selections and
    ''' ErrorList contents stay in place.
    ''' </summary>
    Public Shared Sub UpdateSoftwareInfo()
        For Each dat In SoftwareDataList
            dat.SetData()
        Next

    End Sub
    ''' <summary>
    ''' Reloads the version list that ApplyPatch saved before each version, and continues it in
    ''' resume mode so that ExecutePatch reuses already extracted files. A missing PendingUpdate.xml
    ''' shows an error box, because ShowErr defaults to True.
    ''' </summary>
    Public Shared Sub ResumeUpdate()
        Dim ListaVersioni As New List(Of BellaTroShared.clsVersion)
        If DeSerializeData(ApplicationCommonDataDir & "PendingUpdate.xml", ListaVersioni) Then
            ApplyPatch(ListaVersioni, True)
        End If
    End Sub

    Public Shared DeadLock As New Object
    ''' <summary>
    ''' Applies versions in list order and stops at the first fatal error. The previous fatal flag
    ''' is kept aside and OR'ed back at the end, so an earlier failure is still reported after this
    ''' run.
    ''' </summary>
    Public Shared Sub ApplyPatch(ByVal ListaVersioni As List(Of BellaTroShared.clsVersion), ByVal ResumeExecute As Boolean)

        Try
            'Patch execution
            Dim PrecIsFatal As Boolean = UpdateFatalError
            UpdateFatalError = False
            ' Trace for [A,B,C] where B fails. The file holds [A,B,C], A runs and is removed; the
            ' file holds [B,C], B sets the flag and is removed, and the loop ends. The file still
            ' lists [B,C], so ResumeUpdate retries B.
            Do While ListaVersioni.Count > 0 And Not UpdateFatalError

                ' The list is saved before each version, including the one about to run, so an
                ' interruption while it runs leaves it pending.
                SerializeData(ApplicationCommonDataDir & "PendingUpdate.xml", ListaVersioni)
                ExecutePatch(ListaVersioni(0), ResumeExecute)
                ListaVersioni.Remove(ListaVersioni(0))
            Loop
            ' Once every version is applied nothing is left for a resume.
            If Not UpdateFatalError Then SerializeData(ApplicationCommonDataDir & "PendingUpdate.xml", ListaVersioni)
            UpdateFatalError = (PrecIsFatal Or UpdateFatalError)
        Catch ex As Exception
            ' Exceptions are logged against the updater's own version.
            AddLogMessage(BellaTroShared.EnumLogMessage.OpenCloseChannel, GetBellaTroVersion, ex)
        Finally
        End Try
    End Sub


    ''' <summary>
    ''' The first entry of the updater's VersionList, or Nothing before UpdateSoftwareData has found
    ''' the updater or when it has no versions.
    ''' </summary>
    Public Shared Function GetBellaTroVersion() As BellaTroShared.clsVersion
        If SoftwareBellaTro IsNot Nothing AndAlso SoftwareBellaTro.VersionList.Count > 0 Then
            Return SoftwareBellaTro.VersionList.Item(0)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Applies one version in these steps: ensure the temp folder, clear it and extract the version
    ''' archive unless resuming, load the version XML as an action list, and run its actions one by
    ''' one. If all of them succeed it records the new version in the registry. Every failure sets
    ''' UpdateFatalError, and most stop the method at once.
    ''' </summary>
    Public Shared Sub ExecutePatch(ByVal obyversion As BellaTroShared.clsVersion, ByVal ResumeExecute As Boolean)
        CurrentVersion = obyversion

        Dim LocalAction As New LorveVex.ClsActionExecutor(obyversion.RegistryName)
        Dim obyActionComparer As New BellaTroShared.ClsActionComparer
        ' The local executor is prepared up front, even when every action later runs remotely.
        LocalAction.SetApplicationVar()
        'Questa istanza potrebbe anche restare in ambito di funzione
        'ma così posso mantenerlo fuori.
        Dim RemoteExecutor As LorveVex.ClsActionExecutor = Nothing
        Dim obyActionExecutor As LorveVex.ClsActionExecutor = Nothing
        Dim obyversionExecute As New BellaTroShared.clsVersion
        Dim ListaErrori As New List(Of BellaTroShared.clsErrorMessage)
        Dim msg As BellaTroShared.clsErrorMessage = Nothing
        Dim RecreateExtractDir As Boolean = False
        Dim RemoteHasExecuted As Boolean = False

        Try
            System.IO.Directory.CreateDirectory(ApplicationTempDir)
        Catch ex As Exception
            AddLogMessage(BellaTroShared.EnumLogMessage.CreatingDirectory, obyversion, ex)
            UpdateFatalError = True
        End Try

        If UpdateFatalError Then Exit Sub

        ' Resume reuses the temp folder only when the version XML is still there. That file
        ' doubles as the progress record rewritten before each action.
        RecreateExtractDir = True
        If ResumeExecute Then
            If System.IO.File.Exists(ApplicationTempDir & obyversion.GetXmlFIleName) Then
                RecreateExtractDir = False
            End If
        End If
        If RecreateExtractDir Then
            ' Only files are deleted, not subfolders. A file that cannot be deleted is logged but
            ' is not fatal.
            For Each TempFile In System.IO.Directory.GetFiles(ApplicationTempDir)
                Try
                    System.IO.File.Delete(TempFile)
                Catch ex As Exception
                    AddLogMessage(BellaTroShared.EnumLogMessage.DeletingFile, obyversion, ex)
                End Try
            Next


            ' Blocking mode makes any extraction failure set UpdateFatalError, which the next line
            ' turns into an exit.
            ExtractZipFile(ApplicationDownloadDir & obyversion.GetZipFIleName, "", ApplicationTempDir, True)
            If UpdateFatalError Then Exit Sub
        End If

        If Not System.IO.File.Exists(ApplicationTempDir & obyversion.GetXmlFIleName) Then
            UpdateFatalError = True
            AddLogMessage(BellaTroShared.EnumLogMessage.VersionMissing, obyversion, Nothing)

            Exit Sub
        End If


        If Not DeSerializeData(ApplicationTempDir & obyversion.GetXmlFIleName, obyversionExecute) Then
            UpdateFatalError = True
            AddLogMessage(BellaTroShared.EnumLogMessage.DeserializeVersionError, obyversion, Nothing)
            Exit Sub
        End If
        ' Sorting also runs on resume, on the saved remainder, which keeps the same order.
        obyversionExecute.ActionList.Sort(obyActionComparer)


        Do While obyversionExecute.ActionList.Count > 0

            Dim ActionToExecute As BellaTroShared.clsAction = obyversionExecute.ActionList.Item(0)
            ' The action is removed and the remainder saved before it runs. An action interrupted
            ' partway is therefore not repeated on resume; the next one runs instead.
            obyversionExecute.ActionList.RemoveAt(0)
            'Aggiorna Il File Versione con l'elenco delle attività rimaste da fare
            'lo faccio qui perchè se ci sono più menù attivo solo il primo.
            'Quindi l'esecuzione successiva non è relativa al processo che ha
            'causato lo shutdown ma al processo principale: Poco utile.
            SerializeData(ApplicationTempDir & obyversionExecute.GetXmlFIleName, obyversionExecute)
            ' For this action the STARTSINC.TXT marker is removed and sincrestart.exe is launched
            ' without waiting. A failed delete is fatal, but that only takes effect at the check
            ' after the executor is chosen, so the launch still happens. A failed launch is only
            ' logged.
            If ActionToExecute.IdAction = BellaTroShared.EnumSincAction.UpdateSinc Then
                If System.IO.File.Exists(ApplicationCommonDataDir + "STARTSINC.TXT") Then
                    Try
                        System.IO.File.Delete(ApplicationCommonDataDir + "STARTSINC.TXT")
                    Catch ex As Exception
                        UpdateFatalError = True
                        AddLogMessage(BellaTroShared.EnumLogMessage.DeletingFile, obyversion, ex, ApplicationCommonDataDir + "STARTSINC.TXT")
                    End Try

                End If
                Try
                    Shell(ApplicationDataDir + "sincrestart.exe", AppWinStyle.MaximizedFocus, False)
                Catch ex As Exception
                    AddLogMessage(BellaTroShared.EnumLogMessage.ShellStart, obyversion, ex, "sincrestart.exe")
                End Try

            End If

            ' An action runs locally when it is marked LocalExecution or when ForceAsUser is set.
            ' Otherwise it runs through the IPC-hosted executor.
            If ActionToExecute.LocalExecution = True Or ApplicationSetting.ForceAsUser Then
                obyActionExecutor = LocalAction
            Else
                obyActionExecutor = RemoteActionExecutor(obyversion, RemoteExecutor)
                RemoteHasExecuted = True
            End If

            ' RemoteActionExecutor sets the flag and returns Nothing when the IPC server cannot
            ' supply an executor.
            If UpdateFatalError Then Exit Sub

            If obyActionExecutor IsNot Nothing Then
                Try
                    ListaErrori = obyActionExecutor.ExecuteAction(ActionToExecute)
                Catch ex As Exception
                    'qui cade la connessione con lo shell!
                    AddLogMessage(BellaTroShared.EnumLogMessage.ExecutingRemote, obyversion, ex)
                    UpdateFatalError = True
                End Try
                ' Errors from an action marked NonFatalError are discarded, so they are neither
                ' logged nor fatal. Otherwise each error is logged and the run stops.
                If ListaErrori.Count > 0 Then
                    If Not ActionToExecute.NonFatalError Then
                        UpdateFatalError = True
                    Else
                        ListaErrori.Clear()
                    End If
                End If
                For Each msg In ListaErrori

                    AddLogMessage(msg.MessageCode, obyversion, msg.Ex, msg.Parameter)
                Next
            End If

            If UpdateFatalError Then Exit Sub

        Loop

        ' Cleared so that only errors from the registry update are checked below.
        ListaErrori.Clear()

        ' The registry update uses the same executor rule as the actions, except that no
        ' per-action LocalExecution applies: it is remote unless ForceAsUser is set.
        If Not UpdateFatalError Then
            'Tutto è andato bene posso registrare la nuova versione
            Try
                If ApplicationSetting.ForceAsUser Then
                    obyActionExecutor = LocalAction
                Else
                    obyActionExecutor = RemoteActionExecutor(obyversion, RemoteExecutor)
                    RemoteHasExecuted = True
                End If


                If obyActionExecutor IsNot Nothing Then
                    obyActionExecutor.UpdateRegistryVersion(obyversion.RegistryName, obyversion.Version, ListaErrori)
                End If

            Catch ex As Exception
                UpdateFatalError = True
                AddLogMessage(BellaTroShared.EnumLogMessage.ExecutingRemote, obyversion, ex)
            End Try

            If ListaErrori.Count <> 0 Then
                UpdateFatalError = True
                For Each msg In ListaErrori
                    AddLogMessage(msg.MessageCode, obyversion, msg.Ex, msg.Parameter)
                Next

            End If

        End If
        RemoteExecutor = Nothing
        If RemoteHasExecuted Then
        End If
        ' Reached only on paths without an early Exit Sub, including after a failed registry
        ' update. On every early exit the archive stays in the download folder, so a resume can
        ' extract it again.
        Try
            System.IO.File.Delete(ApplicationDownloadDir & obyversion.GetZipFIleName)
        Catch ex As Exception
            AddLogMessage(BellaTroShared.EnumLogMessage.DeletingFile, obyversion, ex)
        End Try

    End Sub
    ''' <summary>
    ''' Returns the given executor when there is one. Otherwise it asks the IPC server at the fixed
    ''' URL to load the executor class from the DLL beside this executable and hand it back, then
    ''' configures it for the version's registry name. Activator.GetObject only builds a proxy, so
    ''' getAssemblyobject is the first real IPC call and the usual point of failure. On failure the
    ''' flag is set and Nothing is returned.
    ''' </summary>
    Public Shared Function RemoteActionExecutor(ByVal obyversion As BellaTroShared.clsVersion, ByVal obyRemoteExecutor As LorveVex.ClsActionExecutor) As LorveVex.ClsActionExecutor

        If obyRemoteExecutor Is Nothing Then
            Try
                'Ci assicuriamo di wnregistrare il canale al passare del tempo.
                Dim objServer As BellaTroIPC.ISharedAssemblyInterface = CType(Activator.GetObject(GetType(BellaTroIPC.ISharedAssemblyInterface), "ipc://BELLATRO_SERVER/clsIPCmessage"), BellaTroIPC.ISharedAssemblyInterface)


                obyRemoteExecutor = DirectCast(objServer.getAssemblyobject(Application.StartupPath & "\" & "LorveVex.dll", "LorveVex.ClsActionExecutor"), LorveVex.ClsActionExecutor)
                obyRemoteExecutor.RegistryName = obyversion.RegistryName
                obyRemoteExecutor.SetApplicationVar()

            Catch ex As Exception
                UpdateFatalError = True
                AddLogMessage(BellaTroShared.EnumLogMessage.CreatingRemote, obyversion, ex)

            End Try
        End If
        Return obyRemoteExecutor

    End Function


    ''' <summary>
    ''' Looks up text first in the updater's downloaded TextList, where the first entry with a
    ''' matching id and either no language or the current language wins. It then falls back to
    ''' built-in Italian strings, and an unknown id gives "Non tradotto". Ids compare
    ''' case-insensitively.
    ''' </summary>
    Public Shared Function GetText(ByVal CodiceTesto As String) As String
        Dim found As Boolean = False
        If SoftwareBellaTro IsNot Nothing Then
            For Each obytext In SoftwareBellaTro.TextList
                If obytext.Id = CodiceTesto Then
                    ' A Nothing language compares equal to "" and so counts as language-neutral.
                    If obytext.Language = "" Or obytext.Language = LinguaCorrente Then
                        Return obytext.Text
                    End If
                End If
            Next
        End If
        ' Case "BELLATRO" has no body, so that id, and any id equal to it ignoring case, leaves
        ' the Select and returns "" from the final line.
        Select Case CodiceTesto
            Case "BELLATRO"
            Case "Versione Attuale"
                Return "Versione Attuale:"
            Case "Versione Corrente"
                Return "Versione Corrente:"
            Case "Software non installato"
                Return "Software non installato"
            Case "BellaTro Connesso e Dati Aggiornati"
                Return "BellaTro Connesso e Dati Aggiornati"
            Case "BellaTro non Connesso"
                Return "BellaTro non Connesso"
            Case "Errore durante l'applicazione delle patch"
                Return "Errore durante l'applicazione delle patch"
            Case "Aggiornando i software"
                Return "Aggiornando i software"
            Case "Data"
                Return "Data:"
            Case "Dimensione"
                Return "Dimensione"
            Case "Downloaded"
                Return "Ho Scaricato:"
            Case "Downloading"
                Return "Sto scaricando:"
            Case "DownloadTerminato"
                Return "Download Interrotto"
            Case "BellaTro"
                Return "BellaTro"
            Case "KB"
                Return "KB"
            Case "KBdi"
                Return "KB di"
            Case "kbs"
                Return "kb/s"
            Case "Velocità"
                Return "Velocità:"
            Case "Subject"
                Return "Subject"
            Case "OK"
                Return "OK"
            Case Else
                Return "Non tradotto"
        End Select
        Return ""

    End Function
    ''' <summary>
    ''' Makes two passes over the software's versions, comparing VersionToString results as strings,
    ''' case-insensitively. The first pass finds the highest full version newer than the installed
    ''' one for the current language. The second keeps every newer, language-matching version at or
    ''' above that full version, keyed by Key in ascending order. GetAllUpdates compares against ""
    ''' instead of the installed version.
    ''' </summary>
    Public Shared Function GetVersionToUpdate(ByVal obysoftwareData As clsSoftwareData, ByVal GetAllUpdates As Boolean) As SortedDictionary(Of String, BellaTroShared.clsVersion)
        Dim Miniver As SortedDictionary(Of String, BellaTroShared.clsVersion) = New SortedDictionary(Of String, BellaTroShared.clsVersion)

        Dim LastFullVersion As String = ""

        Dim Miaversione As BellaTroShared.clsVersion
        For Each Miaversione In obysoftwareData.Software.VersionList
            Dim VersioneAttuale As String = ""
            If Not GetAllUpdates Then
                VersioneAttuale = obysoftwareData.VersioneAttuale
            Else : VersioneAttuale = ""
            End If
            If BellaTroShared.clsSharedUtilities.VersionToString(Miaversione.Version) > BellaTroShared.clsSharedUtilities.VersionToString(VersioneAttuale) And Miaversione.Full And BellaTroShared.clsSharedUtilities.VersionToString(Miaversione.Version) > BellaTroShared.clsSharedUtilities.VersionToString(LastFullVersion) And (Miaversione.Language = LinguaCorrente Or If(Miaversione.Language, "").Trim() = "") Then
                LastFullVersion = Miaversione.Version
            End If
        Next

        For Each Miaversione In obysoftwareData.Software.VersionList
            Dim VersioneAttuale As String = ""
            If Not GetAllUpdates Then
                VersioneAttuale = obysoftwareData.VersioneAttuale
            Else : VersioneAttuale = ""
            End If
            If BellaTroShared.clsSharedUtilities.VersionToString(Miaversione.Version) > BellaTroShared.clsSharedUtilities.VersionToString(VersioneAttuale) And (Miaversione.Language = LinguaCorrente Or Miaversione.Language = "") And BellaTroShared.clsSharedUtilities.VersionToString(Miaversione.Version) >= BellaTroShared.clsSharedUtilities.VersionToString(LastFullVersion) Then

                If Miaversione.Version <> "1.0.0.0000" Then
                    ' This changes the shared catalogue object. ExecutePatch later uses
                    ' RegistryName to build the executor and to route log messages. Two versions
                    ' with the same Key make Add throw.
                    Miaversione.RegistryName = obysoftwareData.Software.RegistryName

                    Miniver.Add(Miaversione.Key, Miaversione)
                End If


            End If
        Next
        Return Miniver
    End Function

    ''' <summary>
    ''' Skips versions whose archive is already in the destination with a matching Crc. Only missing
    ''' or mismatched archives are handed to the control, and nothing starts when none remain.
    ''' </summary>
    Public Shared Sub DownloadSoftwareUpdate(ByVal ListaVersioni As SortedDictionary(Of String, BellaTroShared.clsVersion), ByVal usrctl As BELLATRO.usrctlDownload, Optional ByVal CreaDirectoryVersione As Boolean = False)
        Dim MiaversioneDaScaricare As New SortedDictionary(Of String, BellaTroShared.clsVersion)

        For Each Miaversione In ListaVersioni.Values
            If Not System.IO.File.Exists(usrctl.DownloadDestination & Miaversione.GetZipFIleName) Then
                MiaversioneDaScaricare.Add(Miaversione.Key, Miaversione)
            Else
                If Miaversione.Crc <> BellaTroShared.clsSharedUtilities.GetCrc(usrctl.DownloadDestination & Miaversione.GetZipFIleName) Then
                    MiaversioneDaScaricare.Add(Miaversione.Key, Miaversione)
                End If
            End If
        Next
        If MiaversioneDaScaricare.Count > 0 Then
            usrctl.ListaVersioni = MiaversioneDaScaricare
            usrctl.StartDownload(CreaDirectoryVersione)
        End If

    End Sub

    Public Shared Sub DownloadPatch(ByVal GetAllUpdates As Boolean, ByVal usrctl As BELLATRO.usrctlDownload)
        Dim ListaVersioni As SortedDictionary(Of String, BellaTroShared.clsVersion)

        For Each dat In SoftwareDataList
            ' And binds tighter than Or, so the test is (NonAggiornato And Selected) Or
            ' GetAllUpdates. With GetAllUpdates, every software is considered whatever its state
            ' or selection.
            If dat.SoftwareState = clsSoftwareData.EnumSoftwareState.NonAggiornato And dat.Selected Or GetAllUpdates Then
                ListaVersioni = GetVersionToUpdate(dat, GetAllUpdates)
                If ListaVersioni.Count > 0 Then
                    DownloadSoftwareUpdate(ListaVersioni, usrctl)
                End If

            End If
        Next

    End Sub
    ''' <summary>
    ''' Linear search that returns the first entry whose registry name matches, ignoring case, or
    ''' Nothing when none matches.
    ''' </summary>
    Public Shared Function GetSoftwareData(ByVal registryname As String) As clsSoftwareData
        For Each data As clsSoftwareData In ApplicationFunction.SoftwareDataList
            If data.Software.RegistryName = registryname Then
                Return data
            End If
        Next
        Return Nothing
    End Function

End Class
