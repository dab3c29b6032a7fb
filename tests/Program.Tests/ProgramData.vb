Imports Microsoft.Win32
Imports Xunit.Sdk

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Lays out the program's data as the program and its service find it, in the common data folder, and starts
''' the program through its own startup.
''' </summary>
Public Module ProgramData

    Public ReadOnly Errors As New List(Of Object)

    Public ReadOnly Property DataDir As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "BELLATRO")
        End Get
    End Property

    ''' <summary>A fresh data folder holding data.zip, and the program's error messages collected instead of shown.</summary>
    Public Sub Prepare(Optional WithData As Boolean = True)
        If Directory.Exists(DataDir) Then Directory.Delete(DataDir, True)
        Directory.CreateDirectory(DataDir)
        If WithData Then File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data.zip"), Path.Combine(DataDir, "data.zip"))
        ' What the previous test's start left in the program's shared state.
        BellaTroObject = New BellaTroShared.ClsBellaTro
        Status = ClsCoreData.EnumStatus.NonConnesso
        Errors.Clear()
        ClsApplicationProcedure.ShowErrorAction = Sub(p) Errors.Add(p)
        Registry.SetValue("HKEY_LOCAL_MACHINE\Software\ZENBETO\BELLATRO2", "DOWNLOADURL", "")
    End Sub

    ''' <summary>Installs a sample software as its installer does: the registry's path and VERSION.DAT in that folder.</summary>
    Public Function Install(RegistryName As String, Version As String) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "bellatro-" & RegistryName)
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "VERSION.DAT"), Version)
        Using key = Registry.LocalMachine.CreateSubKey("SOFTWARE\ZENBETO\" & RegistryName)
            key.SetValue("path", folder)
            ' Written to disk now, for the service's process to read.
            key.Flush()
        End Using
        Return folder
    End Function

    Public Sub Uninstall(ParamArray RegistryNames As String())
        For Each name In RegistryNames
            Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\ZENBETO\" & name, False)
        Next
    End Sub

    ''' <summary>
    ''' A service just started: Mono's registry is files that a process reads once, so a service that was
    ''' already running would not see the installs that the test has just made.
    ''' </summary>
    Public Sub StartService()
        StopService()
        Dim service As New ServiceProcess.ServiceController("BELLATROSERVICE")
        service.Start()
        service.WaitForStatus(ServiceProcess.ServiceControllerStatus.Running, TimeSpan.FromSeconds(10))
        ' The service is ready when its IPC port answers.
        Threading.Thread.Sleep(1500)
    End Sub

    Public Sub StopService()
        Dim service As New ServiceProcess.ServiceController("BELLATROSERVICE")
        If service.Status = ServiceProcess.ServiceControllerStatus.Running Then service.Stop()
        service.WaitForStatus(ServiceProcess.ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(10))
    End Sub

    Public ReadOnly Property ServicePid As Integer
        Get
            Return CInt(File.ReadAllText(Path.Combine(Path.GetTempPath(), "bellatro-services", "BELLATROSERVICE.pid")).Trim())
        End Get
    End Property

    ''' <summary>A version package as the site serves it: the version's XML with its actions, and the files they use.</summary>
    Public Function MakePackage(Version As BellaTroShared.clsVersion, ParamArray Files As String()) As Byte()
        Using stream As New MemoryStream
            Using zip As New ICSharpCode.SharpZipLib.Zip.ZipOutputStream(stream)
                zip.PutNextEntry(New ICSharpCode.SharpZipLib.Zip.ZipEntry(Version.GetXmlFIleName()))
                Dim xml As New Xml.Serialization.XmlSerializer(GetType(BellaTroShared.clsVersion))
                Dim serialized As New MemoryStream
                xml.Serialize(serialized, Version)
                zip.Write(serialized.ToArray(), 0, CInt(serialized.Length))
                For Each name In Files
                    zip.PutNextEntry(New ICSharpCode.SharpZipLib.Zip.ZipEntry(name))
                    Dim data = Text.Encoding.UTF8.GetBytes(name & " of " & Version.RegistryName & " " & Version.Version)
                    zip.Write(data, 0, data.Length)
                Next
            End Using
            Return stream.ToArray()
        End Using
    End Function

    Public Function Action(Id As BellaTroShared.EnumSincAction, FileName As String, Optional Parameter1 As String = "", Optional LocalExecution As Boolean = False) As BellaTroShared.clsAction
        Return New BellaTroShared.clsAction With {.IdAction = Id, .FileName = FileName, .Parameter1 = Parameter1, .LocalExecution = LocalExecution}
    End Function

    ''' <summary>The calls that the REGEDIT.EXE stand-in recorded: the calling process and its arguments.</summary>
    Public ReadOnly Property RegeditLog As String
        Get
            Dim log = Path.Combine(Path.GetTempPath(), "bellatro-trace", "regedit.log")
            Return If(File.Exists(log), File.ReadAllText(log), "")
        End Get
    End Property

    Public Sub Start()
        ClsApplicationProcedure.ApplicationStartup()
    End Sub

    ''' <summary>The main window as My.Application shows it: the form's default instance.</summary>
    Public Function ShowMain() As FrmMain
        Dim frm As FrmMain = Global.BELLATRO.My.MyProject.Forms.FrmMain
        frm.Show()
        Pump()
        Return frm
    End Function

    ''' <summary>A click as the user makes it, and what it queues.</summary>
    Public Sub Click(Target As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Target, {EventArgs.Empty})
        Pump()
    End Sub

    ''' <summary>What another process does comes a moment later: True once the condition holds, within 5 s.</summary>
    Public Function WaitFor(Condition As Func(Of Boolean)) As Boolean
        For i = 1 To 50
            If Condition() Then Return True
            Threading.Thread.Sleep(100)
        Next
        Return Condition()
    End Function

    Public Sub Pump()
        For i = 1 To 20
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Next
    End Sub

    Public Function Find(Of T As Control)(parent As Control) As List(Of T)
        Dim found As New List(Of T)
        For Each c As Control In parent.Controls
            If TypeOf c Is T Then found.Add(CType(c, T))
            found.AddRange(Find(Of T)(c))
        Next
        Return found
    End Function

    ''' <summary>The software whose tiles the list shows, in name order.</summary>
    Public Function VisibleTiles(frm As FrmMain) As String()
        Return Find(Of UsrCtrlSoftware)(frm).Where(Function(t) t.Visible).Select(Function(t) t.Software.RegistryName).OrderBy(Function(n) n).ToArray()
    End Function
End Module
