''' <summary>
''' Clicks the buttons on an installed CALCOLO tile and watches for the effects that happen outside
''' the test process. The constructor installs CALCOLO with an executable calcolo.sh that writes
''' started.log in its own folder, so a launch can be seen from that file. The analytics requests
''' show up in the site's request log, and both checks use WaitFor because they arrive after the
''' click returns.
''' </summary>
<Collection("Machine")>
Public Class TileActionTests
    Implements IDisposable

    Private ReadOnly Site As Site
    Private ReadOnly CalcoloDir As String

    Public Sub New()
        ProgramData.Prepare()
        ProgramData.StartService()
        Site = New Site
        CalcoloDir = ProgramData.Install("CALCOLO", "2.0.0")
        ' The script writes to an absolute path inside CalcoloDir, so the file appears there
        ' whatever the working directory.
        File.WriteAllText(Path.Combine(CalcoloDir, "calcolo.sh"), "#!/bin/sh" & vbLf & "echo started > """ & Path.Combine(CalcoloDir, "started.log") & """" & vbLf)
        ' The execute bit lets the script be run as a program.
        Process.Start("chmod", "+x " & Path.Combine(CalcoloDir, "calcolo.sh")).WaitForExit()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ProgramData.Uninstall("CALCOLO")
        Site.Dispose()
    End Sub

    <Fact>
    Public Sub LaunchingAnInstalledProgramRunsItFromItsFolderAndSendsTheAnalytics()
        ProgramData.Start()
        Using frm = ProgramData.ShowMain()
            Dim tile = ProgramData.Find(Of UsrCtrlSoftware)(frm).Single(Function(t) t.Software.RegistryName = "CALCOLO")
            ' The Avvia image means the tile's main button launches the software rather than
            ' updating it.
            Assert.Equal(UsrCtllargeButton.EnumImageType.Avvia, tile.SoftwareAzione.ImageType)

            ProgramData.Click(tile.SoftwareAzione.SimpleButton1)
        End Using

        Assert.True(ProgramData.WaitFor(Function() File.Exists(Path.Combine(CalcoloDir, "started.log"))))
        ' The software parameter is the display name URL-encoded (the space becomes %20), not the
        ' registry name.
        Assert.True(ProgramData.WaitFor(Function() Site.Requests.Contains("GET /analytics?action=Avvia&software=Calcolo%20Impianti&user=" & ApplicationSetting.UsrID)))
    End Sub

    <Fact>
    Public Sub TheSiteButtonSendsTheAnalyticsAndAsksForTheSite()
        ProgramData.Start()
        Using frm = ProgramData.ShowMain()
            Dim tile = ProgramData.Find(Of UsrCtrlSoftware)(frm).Single(Function(t) t.Software.RegistryName = "CALCOLO")

            ' This is the details button, not the launch button used above.
            ProgramData.Click(tile.BtnSoftwareDettagli)
        End Using

        Assert.True(ProgramData.WaitFor(Function() Site.Requests.Contains("GET /analytics?action=UrlSito&software=Calcolo%20Impianti")))
        ' This Mono never hands an address to the desktop's opener: the program shows the failure.
        Assert.IsType(Of ComponentModel.Win32Exception)(Assert.Single(ProgramData.Errors))
    End Sub
End Class
