Imports Microsoft.Win32

''' <summary>
''' The tests begin on a machine without the program's folders in the common and the local data folders, its
''' keys under HKLM\SOFTWARE\ZENBETO or its running service, and put back what was there when they end.
''' </summary>
Public Class MachineState
    Implements IDisposable

    Private Const ProductKey As String = "SOFTWARE\ZENBETO"
    ''' <summary>
    ''' A new folder per run, so backups from different runs never mix.
    ''' </summary>
    Private ReadOnly Backup As String = Path.Combine(Path.GetTempPath(), "bellatro-machine-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Folder i is backed up to subfolder i of Backup and copied back from there.
    ''' </summary>
    Private ReadOnly Folders As String() = {ProgramData.DataDir, Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "BELLATRO")}
    ''' <summary>
    ''' Maps each saved key's path below ProductKey to its values, with "" for the root. For
    ''' example, SOFTWARE\ZENBETO\A\B is stored as "\A\B" and restored as ProductKey &amp; "\A\B".
    ''' </summary>
    Private ReadOnly Keys As New Dictionary(Of String, Dictionary(Of String, Object))
    ''' <summary>
    ''' Read in the field initializer, before the constructor's Clear stops the service.
    ''' </summary>
    Private ReadOnly ServiceWasRunning As Boolean = New ServiceProcess.ServiceController("BELLATROSERVICE").Status = ServiceProcess.ServiceControllerStatus.Running

    Public Sub New()
        For i = 0 To Folders.Length - 1
            If Directory.Exists(Folders(i)) Then FileIO.FileSystem.CopyDirectory(Folders(i), Path.Combine(Backup, i.ToString()))
        Next
        Using root = Registry.LocalMachine.OpenSubKey(ProductKey)
            If root IsNot Nothing Then Save(root, "")
        End Using
        Clear()
    End Sub

    Private Sub Clear()
        ProgramData.StopService()
        For Each folder In Folders
            If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Next
        ' False makes the delete do nothing when the key does not exist.
        Registry.LocalMachine.DeleteSubKeyTree(ProductKey, False)
    End Sub

    Private Sub Save(Key As RegistryKey, Name As String)
        ' Subkeys are saved recursively, including keys with no values, so empty keys are
        ' recreated too.
        Keys(Name) = Key.GetValueNames().ToDictionary(Function(v) v, Function(v) Key.GetValue(v))
        For Each subName In Key.GetSubKeyNames()
            Using subKey = Key.OpenSubKey(subName)
                Save(subKey, Name & "\" & subName)
            End Using
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Clear first removes whatever the tests left, so the restored folders and keys are not
        ' mixed with it.
        Clear()
        For i = 0 To Folders.Length - 1
            If Directory.Exists(Path.Combine(Backup, i.ToString())) Then FileIO.FileSystem.CopyDirectory(Path.Combine(Backup, i.ToString()), Folders(i))
        Next
        If Directory.Exists(Backup) Then Directory.Delete(Backup, True)
        For Each saved In Keys
            Using key = Registry.LocalMachine.CreateSubKey(ProductKey & saved.Key)
                For Each value In saved.Value
                    key.SetValue(value.Key, value.Value)
                Next
                key.Flush()
            End Using
        Next
        ' Started again, it reads the registry as it was.
        If ServiceWasRunning Then ProgramData.StartService()
    End Sub
End Class

''' <summary>
''' Binds MachineState to the Machine collection: xUnit creates one instance before the collection's
''' first test and disposes it after the last.
''' </summary>
<CollectionDefinition("Machine")>
Public Class MachineCollection
    Implements ICollectionFixture(Of MachineState)
End Class
