Imports System.Xml.Linq
Imports ICSharpCode.SharpZipLib.Zip

''' <summary>
''' The update site stand-in for the tests: a folder served over HTTP on 127.0.0.1 by Python's http.server,
''' holding PARAMETRI, the sample descriptor BELLATRO.XML and data.zip; the registry's DOWNLOADURL names it.
''' </summary>
Public Class Site
    Implements IDisposable

    Public Const Port As Integer = 8199
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "bellatro-site-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Server As Process

    Public Sub New()
        Directory.CreateDirectory(Folder)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "site", "BELLATRO.XML"), Path.Combine(Folder, "BELLATRO.XML"))
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data.zip"), Path.Combine(Folder, "data.zip"))
        SetParameters("2026.1", "2026-12-01T00:00:00")
        Server = Process.Start(New ProcessStartInfo("python3", $"-m http.server {Port} --bind 127.0.0.1") With {.WorkingDirectory = Folder, .UseShellExecute = False, .RedirectStandardError = True, .RedirectStandardOutput = True})
        For i = 1 To 50
            Try
                Using c As New Net.Sockets.TcpClient("127.0.0.1", Port)
                End Using
                Exit For
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        Microsoft.Win32.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\ZENBETO\BELLATRO2", "DOWNLOADURL", $"http://127.0.0.1:{Port}/")
    End Sub

    Public Sub SetParameters(UltimaVersione As String, LastUpdate As String)
        File.WriteAllText(Path.Combine(Folder, "PARAMETRI"), $"[{{""IDParametro"":""ULTIMA_VERSIONE"",""ValoreStringa"":""{UltimaVersione}""}},{{""IDParametro"":""LASTUPDATE"",""ValoreStringa"":""{LastUpdate}""}}]")
    End Sub

    ''' <summary>The site's descriptor, changed by the caller and written back.</summary>
    Public Sub ChangeDescriptor(Change As Action(Of XDocument))
        Dim descriptor = XDocument.Load(Path.Combine(Folder, "BELLATRO.XML"))
        Change(descriptor)
        descriptor.Save(Path.Combine(Folder, "BELLATRO.XML"))
    End Sub

    ''' <summary>New program data on the site: data.zip with one table replaced.</summary>
    Public Sub ReplaceTable(Table As String, Json As String)
        Dim source = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data.zip")
        Using input As New ZipFile(source) With {.Password = ApplicationInfo.ZipPassword}, output As New ZipOutputStream(File.Create(Path.Combine(Folder, "data.zip"))) With {.Password = ApplicationInfo.ZipPassword}
            For Each entry As ZipEntry In input
                output.PutNextEntry(New ZipEntry(entry.Name))
                If entry.Name = Table Then
                    Dim data = Text.Encoding.UTF8.GetBytes(Json)
                    output.Write(data, 0, data.Length)
                Else
                    input.GetInputStream(entry).CopyTo(output)
                End If
            Next
        End Using
    End Sub

    Public ReadOnly Property Requests As String
        Get
            Return Server.StandardError.ReadToEnd()
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Server.HasExited Then Server.Kill()
        Server.WaitForExit()
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
    End Sub
End Class
