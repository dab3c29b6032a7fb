Imports DevExpress.XtraLayout.Utils

''' <summary>
''' Exercises how the program reaches its background service and where a patch's actions run. The
''' constructor gives each test a fresh data folder, a local update site and two installed samples
''' (EDITORPRO at 1.0.0, CALCOLO at 2.0.0), and Dispose removes the samples, stops the site and puts
''' ForceAsUser back to False. Patches come from Package, which writes the zip into the download
''' folder and passes ExecutePatch a version that has only a name and a number, so the actions must
''' be read from the zip. The process id that the regedit log records first shows whether an action
''' ran in the service or in the test's own process.
''' </summary>
<Collection("Machine")>
Public Class ServiceTests
    Implements IDisposable

    ''' <summary>
    ''' Kept so that Dispose can kill the site's server process and delete its folder.
    ''' </summary>
    Private ReadOnly Site As Site
    ''' <summary>
    ''' The EDITORPRO folder whose VERSION.DAT shows which version a patch left installed.
    ''' </summary>
    Private ReadOnly InstallDir As String

    Public Sub New()
        ' Prepare must run before Site is created: Prepare blanks DOWNLOADURL, and Site's
        ' constructor then writes the site's address over it.
        ProgramData.Prepare()
        Site = New Site
        InstallDir = ProgramData.Install("EDITORPRO", "1.0.0")
        ProgramData.Install("CALCOLO", "2.0.0")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ForceAsUser is shared state that outlives the test, so a test that sets it to True would
        ' otherwise make every later test run its actions in the program.
        ApplicationSetting.ForceAsUser = False
        ProgramData.Uninstall("EDITORPRO", "CALCOLO")
        Site.Dispose()
    End Sub

    <Fact>
    Public Sub RestartingTheStoppedServiceReachesAConnectedStatus()
        ' Stopping the service before Start means startup finds no service, and that is what
        ' leaves Status at ServizioNonAvviato.
        ProgramData.StopService()
        ProgramData.Start()
        Assert.Equal(ClsCoreData.EnumStatus.ServizioNonAvviato, Status)
        Using frm = ProgramData.ShowMain()
            Dim topBar = frm.UsrCtrlTopBar1
            Assert.Equal(LayoutVisibility.Always, topBar.LayoutControl1.GetItemByControl(topBar.BtnRiavviaServizio).Visibility)

            ' Click calls OnClick directly and then pumps the message loop, so the restart and the
            ' top bar's refresh have taken place before the checks below.
            ProgramData.Click(topBar.BtnRiavviaServizio)

            Assert.Equal(ServiceProcess.ServiceControllerStatus.Running, New ServiceProcess.ServiceController("BELLATROSERVICE").Status)
            Assert.Equal(ClsCoreData.EnumStatus.ConnessoConAggiornamenti, Status)
            Assert.Equal(LayoutVisibility.Never, topBar.LayoutControl1.GetItemByControl(topBar.BtnRiavviaServizio).Visibility)
        End Using
    End Sub

    ''' <summary>
    ''' Writes the package under the zip name that GetZipFIleName gives, holding the version's XML
    ''' with the actions plus a settings.reg entry. It then returns a second version that has no
    ''' actions, so the actions can only come from the downloaded zip. The folder is created first
    ''' because the download folder may not exist yet.
    ''' </summary>
    Private Function Package(Version As String, ParamArray Actions As BellaTroShared.clsAction()) As BellaTroShared.clsVersion
        Dim v As New BellaTroShared.clsVersion With {.Version = Version, .RegistryName = "EDITORPRO"}
        v.ActionList.AddRange(Actions)
        Directory.CreateDirectory(ApplicationInfo.ApplicationDownloadDir)
        File.WriteAllBytes(Path.Combine(ApplicationInfo.ApplicationDownloadDir, v.GetZipFIleName()), ProgramData.MakePackage(v, "settings.reg"))
        Return New BellaTroShared.clsVersion With {.Version = Version, .RegistryName = "EDITORPRO"}
    End Function

    <Fact>
    Public Sub AnActionThatIsNotLocalRunsInTheServiceAndItsErrorsComeBack()
        ProgramData.StartService()
        ProgramData.Start()
        ' The regedit log grows across tests, so only the text after this length belongs to this
        ' test.
        Dim before = ProgramData.RegeditLog

        Dim applied = ClsAppManager.ExecutePatch(Package("1.1.0", ProgramData.Action(BellaTroShared.EnumSincAction.ExecuteRegistry, "settings.reg")), False)

        Assert.True(CBool(applied))
        ' Each log line begins with the recording process id, a tab and "/S ", so a match with
        ' ServicePid shows that the registry import ran inside the service.
        Assert.StartsWith(ProgramData.ServicePid & vbTab & "/S ", ProgramData.RegeditLog.Substring(before.Length))
        Assert.Equal("1.1.0", File.ReadAllText(Path.Combine(InstallDir, "VERSION.DAT")))

        ' MakePackage adds only settings.reg, so copying missing.txt fails in the service, and the
        ' MissingFile error has to come back onto the software's ErrorList.
        applied = ClsAppManager.ExecutePatch(Package("1.2.0", ProgramData.Action(BellaTroShared.EnumSincAction.Copy, "missing.txt", "[INSTALLDIR]")), False)

        Assert.False(CBool(applied))
        Dim errorMessage = Assert.Single(gc_software("EDITORPRO").ErrorList)
        Assert.Equal(BellaTroShared.EnumLogMessage.MissingFile, CType(errorMessage.MessageCode, BellaTroShared.EnumLogMessage))
    End Sub

    <Fact>
    Public Sub WithTheServiceUnreachableAnActionThatIsNotLocalIsNotApplied()
        ProgramData.StopService()
        ProgramData.Start()

        Dim applied = ClsAppManager.ExecutePatch(Package("1.1.0", ProgramData.Action(BellaTroShared.EnumSincAction.ExecuteRegistry, "settings.reg")), False)

        ' With the service unreachable, the first error is CreatingRemote, VERSION.DAT stays at
        ' 1.0.0 and the downloaded zip is left in the download folder.
        Assert.False(CBool(applied))
        Assert.Equal(BellaTroShared.EnumLogMessage.CreatingRemote, CType(gc_software("EDITORPRO").ErrorList(0).MessageCode, BellaTroShared.EnumLogMessage))
        Assert.Equal("1.0.0", File.ReadAllText(Path.Combine(InstallDir, "VERSION.DAT")))
        Assert.True(File.Exists(Path.Combine(ApplicationInfo.ApplicationDownloadDir, "EDITORPRO_1.1.0.zip")))
    End Sub

    <Fact>
    Public Sub WithForceAsUserTheActionRunsInTheProgram()
        ProgramData.Start()
        ' Set after Start and before the patch, so this patch's action is the one that runs in the
        ' program.
        ApplicationSetting.ForceAsUser = True
        Dim before = ProgramData.RegeditLog

        Dim applied = ClsAppManager.ExecutePatch(Package("1.1.0", ProgramData.Action(BellaTroShared.EnumSincAction.ExecuteRegistry, "settings.reg")), False)

        Assert.True(CBool(applied))
        ' The recorded id is the test process's own, which shows the import ran in-process rather
        ' than in the service.
        Assert.StartsWith(Process.GetCurrentProcess().Id & vbTab & "/S ", ProgramData.RegeditLog.Substring(before.Length))
    End Sub
End Class
