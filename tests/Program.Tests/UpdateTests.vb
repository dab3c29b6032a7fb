Imports DevExpress.XtraLayout.Utils
Imports BellaTroShared

<Collection("Machine")>
Public Class UpdateTests
    Implements IDisposable

    Private ReadOnly Site As Site
    Private ReadOnly EditorDir As String

    Public Sub New()
        ProgramData.Prepare()
        ProgramData.StartService()
        Site = New Site
        EditorDir = ProgramData.Install("EDITORPRO", "1.0.0")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' DeleteSubKeyTree is called with False, so keys that a test never created are skipped
        ' without an exception.
        ProgramData.Uninstall("EDITORPRO", "BELLATRO", "CALCOLO")
        Site.Dispose()
    End Sub

    ''' <summary>
    ''' VERSION.DAT is what the tests read as the version an update left.
    ''' </summary>
    Private Function Installed() As String
        Return File.ReadAllText(Path.Combine(EditorDir, "VERSION.DAT"))
    End Function

    Private Function Tile(frm As FrmMain) As UsrCtrlSoftware
        ' Single throws unless exactly one EDITORPRO tile exists.
        Return ProgramData.Find(Of UsrCtrlSoftware)(frm).Single(Function(t) t.Software.RegistryName = "EDITORPRO")
    End Function

    <Fact>
    Public Sub UpdatingTheSelectedSoftwareDownloadsAndAppliesItsPackage()
        ProgramData.Start()
        Dim before = ProgramData.RegeditLog
        Using frm = ProgramData.ShowMain()

            ProgramData.Click(frm.UsrCtrlTopBar1.BtnAvviaAggiornamenti)

            ' The download text is formatted with sample values and only its first 16 characters
            ' are compared, so the numbers later in the text don't affect the check.
            Assert.StartsWith(String.Format(ClsApplicationProcedure.Traduzione("DOWNLOADSTRING"), 0, 1, "", "", "").Substring(0, 16), frm.UsrCtrlBotBar1.UsrCtrlDownload1.LblStatoDownload.Text)
        End Using
        Assert.Equal("1.1.0", Installed())
        ' These files come from the site's package, so their presence shows the package was
        ' unpacked into the install folder.
        Assert.True(File.Exists(Path.Combine(EditorDir, "plugin", "plugin.txt")), "plugin")
        Assert.True(File.Exists(Path.Combine(EditorDir, "doc", "LEGGIMI.TXT")), "doc")
        Assert.StartsWith(ProgramData.ServicePid & vbTab & "/S ", ProgramData.RegeditLog.Substring(before.Length))
        ' Once the update is applied, its zip is gone from the download folder.
        Assert.False(File.Exists(Path.Combine(ApplicationInfo.ApplicationDownloadDir, "EDITORPRO_1.1.0.zip")))
        Assert.Equal(ClsCoreData.EnumStatus.ConnessoEAggiornato, Status)
        ' Passing Site.Requests as the message shows the request log if the analytics line never
        ' arrives.
        Assert.True(ProgramData.WaitFor(Function() Site.Requests.Contains("GET /analytics?download=EDITORPRO&version=1.1.0")), Site.Requests)
    End Sub

    <Fact>
    Public Sub AnInstalledSoftwareThatTheSiteDoesNotListHasNothingToDownload()
        ProgramData.Install("CALCOLO", "2.0.0")
        ' CALCOLO is installed but removed from the site's descriptor. EDITORPRO still reaches
        ' 1.1.0, so the unlisted software doesn't stop the run.
        Site.ChangeDescriptor(Sub(d) d.Root.Descendants("clsSoftware").Single(Function(s) s.Element("RegistryName").Value = "CALCOLO").Remove())
        ProgramData.Start()
        Using frm = ProgramData.ShowMain()

            ProgramData.Click(frm.UsrCtrlTopBar1.BtnAvviaAggiornamenti)
        End Using

        Assert.Equal("1.1.0", Installed())
    End Sub

    <Fact>
    Public Sub UpdatingWithNothingSelectedShowsTheProgramsMessage()
        ProgramData.Start()
        Using frm = ProgramData.ShowMain()
            ' Unchecking the tile clears SelezionatoPerAggiornamento (checked below), so nothing
            ' is selected when the update starts.
            Tile(frm).CheckEdit1.Checked = False

            ProgramData.Click(frm.UsrCtrlTopBar1.BtnAvviaAggiornamenti)
        End Using

        Assert.False(gc_software("EDITORPRO").SelezionatoPerAggiornamento)
        ' The message appears in Errors because Prepare sends the program's error display there.
        Assert.Contains(ClsApplicationProcedure.Traduzione("NESSUNSOFTWARESELEZIONATO"), ProgramData.Errors)
        Assert.Equal("1.0.0", Installed())
    End Sub

    <Fact>
    Public Sub UpdatingOneSoftwareFromItsTile()
        ProgramData.Start()
        Using frm = ProgramData.ShowMain()

            ' The same tile button that launches CALCOLO in TileActionTests starts an update for
            ' EDITORPRO here.
            ProgramData.Click(Tile(frm).SoftwareAzione.SimpleButton1)
        End Using

        Assert.Equal("1.1.0", Installed())
    End Sub

    <Fact>
    Public Sub TheTileUpdateIsRefusedWithTheServiceStopped()
        ProgramData.StopService()
        ProgramData.Start()
        Using frm = ProgramData.ShowMain()

            ProgramData.Click(Tile(frm).SoftwareAzione.SimpleButton1)
        End Using

        ' With the service stopped, the tile's update is refused with OPERAZIONE_NON_CONSENTITA
        ' and VERSION.DAT stays at 1.0.0.
        Assert.Contains(ClsApplicationProcedure.Traduzione("OPERAZIONE_NON_CONSENTITA"), ProgramData.Errors)
        Assert.Equal("1.0.0", Installed())
    End Sub

    <Fact>
    Public Sub CancellingTheDownloadAppliesNothing()
        ProgramData.Start()
        ' A package large enough to be still on its way when the cancel arrives.
        Using package = File.Create(Path.Combine(Site.Folder, "EDITORPRO", "EDITORPRO_1.1.0.zip"))
            ' 1024 × 1024 × 1024 = 1,073,741,824 bytes. The L suffix keeps the product a Long.
            package.SetLength(1024L * 1024 * 1024)
        End Using
        Dim canceller As New CancelOnDownload
        ' Registered before the click and removed in Finally, so no later test gets a canceller.
        ApplicationListner.AddListner(canceller)
        Try
            Using frm = ProgramData.ShowMain()
                ProgramData.Click(frm.UsrCtrlTopBar1.BtnAvviaAggiornamenti)
            End Using
        Finally
            ApplicationListner.RemoveListner(canceller)
        End Try

        Assert.True(canceller.Cancelled)
        Assert.Equal("1.0.0", Installed())
        ' A cancelled download leaves no pending-update file for a later resume, and the status
        ' stays at updates available.
        Assert.False(File.Exists(Path.Combine(ProgramData.DataDir, ClsCoreData.PendingUpdateFile)))
        Assert.Equal(ClsCoreData.EnumStatus.ConnessoConAggiornamenti, Status)
    End Sub

    ''' <summary>Clicks the top bar's cancel button once the download has begun, as the user does.</summary>
    Private Class CancelOnDownload
        Implements IObserver
        ''' <summary>
        ''' Set on the form's thread after the cancel click, and read by the test once the update
        ''' click returns.
        ''' </summary>
        Public Cancelled As Boolean
        Public Sub HandleEvent(EventToHandle As Object) Implements IObserver.HandleEvent
            ' Every event passed in must be a clsCommandMsg. Only DownloadVersion triggers the
            ' cancel.
            If CType(EventToHandle, clsCommandMsg).ActionType = clsCommandMsg.EnumCommandMsg.DownloadVersion Then
                Dim frm = Global.BELLATRO.My.MyProject.Forms.FrmMain
                ' BeginInvoke queues the click on the form's thread, where it runs while the
                ' program pumps messages during the download rather than inside HandleEvent.
                frm.BeginInvoke(Sub()
                                    ProgramData.Click(frm.UsrCtrlTopBar1.BtnAnnullaAggiornamenti)
                                    Cancelled = True
                                End Sub)
            End If
        End Sub
    End Class

    <Fact>
    Public Sub AFailingActionEndsInAnInstallationErrorAndTheReportListsIt()
        ProgramData.Start()
        Dim failing As New clsVersion With {.Version = "1.1.0", .RegistryName = "EDITORPRO"}
        ' The first action deletes a file that doesn't exist, but it is marked NonFatalError, so
        ' its failure adds nothing to ErrorList.
        failing.ActionList.Add(ProgramData.Action(EnumSincAction.DeleteFile, "", "[INSTALLDIR]\missing.txt"))
        failing.ActionList(0).NonFatalError = True
        failing.ActionList.Add(ProgramData.Action(EnumSincAction.Copy, "missing.txt", "[INSTALLDIR]"))
        ' Order 1 places the Copy after the delete. Its missing.txt isn't in the package, which
        ' gives the single MissingFile error.
        failing.ActionList(1).Order = 1
        ' Overwrites the package that the site serves for EDITORPRO 1.1.0, so the update downloads
        ' this failing version.
        File.WriteAllBytes(Path.Combine(Site.Folder, "EDITORPRO", "EDITORPRO_1.1.0.zip"), ProgramData.MakePackage(failing))
        Using frm = ProgramData.ShowMain()

            ProgramData.Click(frm.UsrCtrlTopBar1.BtnAvviaAggiornamenti)

            Assert.Equal(ClsCoreData.EnumStatus.ErroreInstallazione, Status)
            Dim failure = Assert.Single(gc_software("EDITORPRO").ErrorList)
            Assert.Equal(EnumLogMessage.MissingFile, CType(failure.MessageCode, EnumLogMessage))
            Dim topBar = frm.UsrCtrlTopBar1
            ' The send-report button shows only after an installation error. Clicking it writes
            ' the report into TempPath under the translated ERROR_FILENAME.
            Assert.Equal(LayoutVisibility.Always, topBar.LayoutControl1.GetItemByControl(topBar.BtnInviaMail).Visibility)

            ProgramData.Click(topBar.BtnInviaMail)
        End Using

        Dim report = File.ReadAllText(Path.Combine(ApplicationInfo.TempPath, ClsApplicationProcedure.Traduzione("ERROR_FILENAME")))
        Assert.Contains(String.Format(ClsApplicationProcedure.Traduzione("NOME_COMPUTER"), Environment.MachineName), report)
        ' The report gives the display name, then a line with the current version, 1.0.0, because
        ' nothing was applied.
        Assert.Contains("Editor Pro" & Environment.NewLine & String.Format(ClsApplicationProcedure.Traduzione("VERSIONE_ATTUALE"), "1.0.0"), report)
        Assert.Contains(ClsAppManager.ErrorMessageToString(gc_software("EDITORPRO").ErrorList(0)), report)
    End Sub

    <Fact>
    Public Sub ASelfUpdateHasSincRestartRelaunchTheProgramToResume()
        ProgramData.Start()
        ' The self-update log grows across tests, so only the text after this length belongs to
        ' this test.
        Dim before = If(File.Exists(Path.Combine(Path.GetTempPath(), "bellatro-trace", "selfupdate.log")), File.ReadAllText(Path.Combine(Path.GetTempPath(), "bellatro-trace", "selfupdate.log")), "")
        Dim selfUpdate As New clsVersion With {.Version = "1.0.1", .RegistryName = "EDITORPRO"}
        ' LocalExecution runs the self-update action in the program and not in the service.
        selfUpdate.ActionList.Add(ProgramData.Action(EnumSincAction.UpdateSinc, "program.upd", LocalExecution:=True))
        Directory.CreateDirectory(ApplicationInfo.ApplicationDownloadDir)
        File.WriteAllBytes(Path.Combine(ApplicationInfo.ApplicationDownloadDir, selfUpdate.GetZipFIleName()), ProgramData.MakePackage(selfUpdate, "program.upd"))

        ClsAppManager.ExecutePatch(New clsVersion With {.Version = "1.0.1", .RegistryName = "EDITORPRO"}, False)

        Dim log = File.ReadAllText(Path.Combine(Path.GetTempPath(), "bellatro-trace", "selfupdate.log")).Substring(before.Length)
        ' The recorded path ends in TempFolder\program.upd, which shows the file was unpacked into
        ' TempFolder before the self-update ran.
        Assert.EndsWith("TempFolder\program.upd" & vbLf, log)
        Dim relaunched As Process = Nothing
        Assert.True(ProgramData.WaitFor(Function()
                                ' The relaunch is found by a command line ending with the
                                ' executable and -resume. It is killed below so it doesn't outlive
                                ' the test.
                                relaunched = Process.GetProcesses().FirstOrDefault(Function(p) CommandLine(p).EndsWith("BELLATRO.EXE -resume"))
                                Return relaunched IsNot Nothing
                            End Function))
        relaunched.Kill()
    End Sub

    ''' <summary>
    ''' /proc/&lt;pid&gt;/cmdline separates arguments with NUL characters, which become spaces here.
    ''' A process that exits or can't be read gives "" and is skipped by the search.
    ''' </summary>
    Private Shared Function CommandLine(p As Process) As String
        Try
            Return File.ReadAllText($"/proc/{p.Id}/cmdline").Replace(vbNullChar, " ").Trim()
        Catch ex As Exception
            Return ""
        End Try
    End Function

    <Fact>
    Public Sub ResumeFinishesTheRemainingActionsOfThePendingUpdate()
        ProgramData.Start()
        ' Left by an update that ended at a self-update: the version still to apply, and its XML in TempFolder
        ' holding the actions not yet done.
        Dim pending As New clsVersion With {.Version = "1.1.0", .RegistryName = "EDITORPRO"}
        ' The pending file lists the version still to apply, with no actions of its own.
        ClsApplicationProcedure.SerializeData(Path.Combine(ProgramData.DataDir, ClsCoreData.PendingUpdateFile), New List(Of clsVersion) From {pending})
        Dim remaining As New clsVersion With {.Version = "1.1.0", .RegistryName = "EDITORPRO"}
        remaining.ActionList.Add(ProgramData.Action(EnumSincAction.ExecuteRegistry, "editorpro.reg"))
        Directory.CreateDirectory(ApplicationInfo.TempPath)
        ' An empty .reg file is enough, because the check is only that regedit received it.
        File.WriteAllText(Path.Combine(ApplicationInfo.TempPath, "editorpro.reg"), "")
        ' The version's XML in TempPath holds the actions still left to run, here a single
        ' registry import.
        ClsApplicationProcedure.SerializeData(Path.Combine(ApplicationInfo.TempPath, remaining.GetXmlFIleName()), remaining)
        Dim before = ProgramData.RegeditLog

        ' ResumeUpdate runs the remaining import, writes 1.1.0 to VERSION.DAT and empties the
        ' pending list.
        ClsAppManager.ResumeUpdate()

        Assert.Contains("editorpro.reg", ProgramData.RegeditLog.Substring(before.Length))
        Assert.Equal("1.1.0", Installed())
        ' Nothing is left for a later resume.
        Dim left As New List(Of clsVersion)
        ' DeSerializeData fills the list it is given. Empty means no version is waiting.
        ClsApplicationProcedure.DeSerializeData(Path.Combine(ProgramData.DataDir, ClsCoreData.PendingUpdateFile), left)
        Assert.Empty(left)
    End Sub
End Class
