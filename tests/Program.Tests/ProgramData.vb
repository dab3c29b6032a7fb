Imports Microsoft.Win32
Imports Xunit.Sdk

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Lays out the program's data as the program finds it in develop mode (Develop.txt beside the program:
''' the data folder GWSINCDATA beside the program's folder) and starts it through its own startup.
''' </summary>
Public Module ProgramData

    Public ReadOnly Errors As New List(Of Object)

    Public ReadOnly Property DataDir As String
        Get
            ' The program appends "..\GWSINCDATA" to its base folder.
            Return Path.GetFullPath(AppDomain.CurrentDomain.BaseDirectory & Path.Combine("..", "GWSINCDATA"))
        End Get
    End Property

    ''' <summary>A fresh data folder holding data.zip, and the program's error messages collected instead of shown.</summary>
    Public Sub Prepare(Optional WithData As Boolean = True)
        File.WriteAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Develop.txt"), "")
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
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "VERSION.DAT"), Version)
        Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\ZENBETO\" & RegistryName, "path", folder)
        Return folder
    End Function

    Public Sub Uninstall(ParamArray RegistryNames As String())
        For Each name In RegistryNames
            Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\ZENBETO\" & name, False)
        Next
    End Sub

    Public Sub Start()
        ClsApplicationProcedure.ApplicationStartup()
    End Sub

    ''' <summary>The main window as My.Application shows it.</summary>
    Public Function ShowMain() As FrmMain
        Dim frm As New FrmMain
        frm.Show()
        Pump()
        Return frm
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
