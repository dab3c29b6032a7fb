Imports System.Xml.Linq
Imports ICSharpCode.SharpZipLib.Zip

''' <summary>
''' The update site stand-in (stubs/site/serve.py) serving a folder of its own on 127.0.0.1: PARAMETRI, the
''' sample descriptor BELLATRO.XML, the sample packages and data.zip; the registry's DOWNLOADURL names it.
''' </summary>
Public Class Site
    Implements IDisposable

    Public Const Port As Integer = 8099
    ''' <summary>
    ''' A new GUID for each instance, so every test's site starts without an earlier test's edits.
    ''' Dispose deletes it.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "bellatro-site-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Server As Process

    Public Sub New()
        Dim serve = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "site", "serve.py")
        Dim dataZip = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data.zip")
        ' The script, folder and data.zip path are quoted so that paths with spaces stay single
        ' arguments. Without shell execution, python3 is started directly and is looked up on the
        ' PATH.
        Server = Process.Start(New ProcessStartInfo("python3", $"""{serve}"" ""{Folder}"" {Port} ""{dataZip}""") With {.UseShellExecute = False})
        ' Polls up to 50 times at 100 ms, about 5 s, until the port accepts a connection. After 50
        ' refused attempts the constructor carries on anyway.
        For i = 1 To 50
            Try
                Using c As New Net.Sockets.TcpClient("127.0.0.1", Port)
                End Using
                Exit For
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        ' Written only once the server answers, so the program's next start downloads from this
        ' site.
        Microsoft.Win32.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\ZENBETO\BELLATRO2", "DOWNLOADURL", $"http://127.0.0.1:{Port}/")
    End Sub

    Public Sub SetParameters(UltimaVersione As String, LastUpdate As String)
        ' A JSON array of two parameters. The doubled braces are literal braces in the
        ' interpolated string, and the values are inserted as they are, without escaping.
        File.WriteAllText(Path.Combine(Folder, "PARAMETRI"), $"[{{""IDParametro"":""ULTIMA_VERSIONE"",""ValoreStringa"":""{UltimaVersione}""}},{{""IDParametro"":""LASTUPDATE"",""ValoreStringa"":""{LastUpdate}""}}]")
    End Sub

    ''' <summary>The site's descriptor, changed by the caller and written back.</summary>
    Public Sub ChangeDescriptor(Change As Action(Of XDocument))
        ' The whole descriptor is loaded, edited in place by Change and saved over the same file.
        Dim descriptor = XDocument.Load(Path.Combine(Folder, "BELLATRO.XML"))
        Change(descriptor)
        descriptor.Save(Path.Combine(Folder, "BELLATRO.XML"))
    End Sub

    ''' <summary>New program data on the site: data.zip with one table replaced.</summary>
    Public Sub ReplaceTable(Table As String, Json As String)
        Dim source = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data.zip")
        ' Both zips use ZipPassword so the program can open the result just as it opens the
        ' original data.zip.
        Using input As New ZipFile(source) With {.Password = ApplicationInfo.ZipPassword}, output As New ZipOutputStream(File.Create(Path.Combine(Folder, "data.zip"))) With {.Password = ApplicationInfo.ZipPassword}
            For Each entry As ZipEntry In input
                output.PutNextEntry(New ZipEntry(entry.Name))
                ' Names are compared exactly, so an unknown Table gives a copy identical to the
                ' source.
                If entry.Name = Table Then
                    Dim data = Text.Encoding.UTF8.GetBytes(Json)
                    output.Write(data, 0, data.Length)
                Else
                    input.GetInputStream(entry).CopyTo(output)
                End If
            Next
        End Using
    End Sub

    ''' <summary>The requests the site received, analytics included.</summary>
    Public ReadOnly Property Requests As String
        Get
            Return File.ReadAllText(Path.Combine(Folder, "requests.log"))
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Waiting for the exit after the kill frees port 8099 before the next test's Site starts a
        ' server on it.
        If Not Server.HasExited Then Server.Kill()
        Server.WaitForExit()
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
    End Sub
End Class
