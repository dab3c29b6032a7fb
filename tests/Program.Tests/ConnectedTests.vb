Imports System.Xml.Linq

<Collection("Machine")>
Public Class ConnectedTests
    Implements IDisposable

    ''' <summary>
    ''' The test site, created by the constructor and disposed after each test.
    ''' </summary>
    Private ReadOnly Site As Site

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets fresh program data, a started
    ''' service, a new site and the two installed programs. Dispose removes the installs.
    ''' </summary>
    Public Sub New()
        ProgramData.Prepare()
        ProgramData.StartService()
        Site = New Site
        ProgramData.Install("EDITORPRO", "1.0.0")
        ProgramData.Install("CALCOLO", "2.0.0")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ProgramData.Uninstall("EDITORPRO", "CALCOLO")
        Site.Dispose()
    End Sub

    ''' <summary>
    ''' Single fails unless exactly one tile has that registry name.
    ''' </summary>
    Private Shared Function Tile(frm As FrmMain, RegistryName As String) As UsrCtrlSoftware
        Return ProgramData.Find(Of UsrCtrlSoftware)(frm).Single(Function(t) t.Software.RegistryName = RegistryName)
    End Function

    <Fact>
    Public Sub TheStartReachesTheSiteAndEachTileShowsItsVersionsAndAction()
        ProgramData.Start()

        ' After the start, the descriptor has been saved in the data folder, and the status
        ' reports a connection with updates.
        Assert.Equal(ClsCoreData.EnumStatus.ConnessoConAggiornamenti, Status)
        Assert.True(File.Exists(Path.Combine(ProgramData.DataDir, "BELLATRO.XML")))
        Using frm = ProgramData.ShowMain()
            ' EDITORPRO is installed at 1.0.0 with a newer version offered, so its action is an
            ' update. CALCOLO's action is start, PORTALE's is start on the web, and NUOVO's is
            ' download.
            Assert.Equal("1.0.0", Tile(frm, "EDITORPRO").SoftwareActualVersionValue.Text)
            Assert.Equal("1.1.0", Tile(frm, "EDITORPRO").SoftwareLastVersionValue.Text)
            Assert.Equal(UsrCtllargeButton.EnumImageType.Aggiorna, Tile(frm, "EDITORPRO").SoftwareAzione.ImageType)
            Assert.Equal(UsrCtllargeButton.EnumImageType.Avvia, Tile(frm, "CALCOLO").SoftwareAzione.ImageType)
            Assert.Equal(UsrCtllargeButton.EnumImageType.AvviaWeb, Tile(frm, "PORTALE").SoftwareAzione.ImageType)
            Assert.Equal(UsrCtllargeButton.EnumImageType.Scarica, Tile(frm, "NUOVO").SoftwareAzione.ImageType)
            ' The update group is the first tile of the menu, and the menu focuses it.
            Assert.Equal({"EDITORPRO"}, ProgramData.VisibleTiles(frm))
        End Using
    End Sub

    <Fact>
    Public Sub CheckForUpdatesDownloadsANewerDescriptor()
        ProgramData.Start()
        ' The site gets new parameters and a descriptor whose last EDITORPRO version is 1.2.0, so
        ' the update check has something newer to fetch.
        Site.SetParameters("2026.1", "2026-12-10T00:00:00")
        Site.ChangeDescriptor(Sub(d)
                                  d.Root.Element("LastUpdate").Value = "2026-12-10T00:00:00"
                                  d.Root.Descendants("clsVersion").Last(Function(v) v.Element("RegistryName").Value = "EDITORPRO").Element("Version").Value = "1.2.0"
                              End Sub)

        Using frm = ProgramData.ShowMain()
            ProgramData.Click(frm.UsrCtrlTopBar1.BtnAggiornamenti)
        End Using

        ' The local descriptor must equal the site's text, and the software list must now report
        ' 1.2.0 as the last version.
        Assert.Equal(New Date(2026, 12, 10), BellaTroObject.LastUpdate)
        Assert.Equal(File.ReadAllText(Path.Combine(Site.Folder, "BELLATRO.XML")), File.ReadAllText(Path.Combine(ProgramData.DataDir, "BELLATRO.XML")))
        Assert.Equal("1.2.0", gc_software("EDITORPRO").UltimaVersione())
    End Sub

    <Fact>
    Public Sub CheckForUpdatesReloadsNewProgramData()
        ProgramData.Start()
        Site.SetParameters("2026.2", "2026-12-01T00:00:00")
        ' Only the PARAMETRI table changes, and it carries ULTIMA_VERSIONE set to the value passed
        ' to SetParameters.
        Site.ReplaceTable("PARAMETRI", "[{""IDParametro"":""ULTIMA_VERSIONE"",""ValoreStringa"":""2026.2""}]")
        Dim commands As New List(Of clsCommandMsg.EnumCommandMsg)
        ' The recorder collects every command sent during the check. It is removed in Finally so
        ' later tests are not observed.
        Dim observer As New CommandRecorder(commands)
        ApplicationListner.AddListner(observer)
        Try
            ClsAppManager.CheckNewSincVersion()
        Finally
            ApplicationListner.RemoveListner(observer)
        End Try

        Assert.Equal("2026.2", UltimaVersione)
        ' The data archive must match the site's byte for byte, and an UpdateContent command must
        ' have been sent.
        Assert.Equal(File.ReadAllBytes(Path.Combine(Site.Folder, "data.zip")), File.ReadAllBytes(Path.Combine(ProgramData.DataDir, "data.zip")))
        Assert.Contains(clsCommandMsg.EnumCommandMsg.UpdateContent, commands)
        Assert.Equal(ClsCoreData.EnumStatus.ConnessoConAggiornamenti, Status)
    End Sub

    <Fact>
    Public Sub CheckForUpdatesWithTheSiteUnreachableShowsTheConnectionError()
        ProgramData.Start()
        Using frm = ProgramData.ShowMain()
            ' The site is disposed only after the form is shown, so the start succeeds but the
            ' check cannot reach the site.
            Site.Dispose()

            ClsAppManager.CheckNewSincVersion()

            Assert.Equal(ClsCoreData.EnumStatus.NonConnesso, Status)
            Assert.Equal(ClsApplicationProcedure.Traduzione("ERRORECONNESSIONE"), frm.UsrCtrlBotBar1.UsrCtlStato1.SimpleButton1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TheInfoDialogShowsTheProgramVersionAndTheLastUpdate()
        ProgramData.Start()

        Using dialog As New FrmImpostazioni
            dialog.Show()
            ' Messages are pumped so the dialog finishes its layout before its labels are
            ' measured.
            ProgramData.Pump()

            ' The version shown must be the first line of VERSION.DAT in the test's base folder.
            Assert.Equal(File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VERSION.DAT"))(0), dialog.lblVersioneProgramma.Text)
            Assert.Equal(New Date(2026, 12, 1).ToShortDateString(), dialog.lblUltimoAggiornamento.Text)
            ' Captions and values are shown in full: each has the room its text needs in this machine's font.
            For Each shown In {dialog.LayoutTextVersioneProgramma.Text, dialog.lblVersioneProgramma.Text, dialog.LayoutTextUltimoAggiornamento.Text, dialog.lblUltimoAggiornamento.Text}
                ' Each text must be on exactly one label, and that label must be visible and at
                ' least as large as TextRenderer measures the text in the label's font.
                Dim label = ProgramData.Find(Of Label)(dialog).Single(Function(l) l.Text = shown)
                Dim needed = TextRenderer.MeasureText(shown, label.Font)
                Assert.True(label.Visible AndAlso label.Width >= needed.Width AndAlso label.Height >= needed.Height, $"{shown}: {label.Size}, needs {needed}")
            Next
        End Using
    End Sub

    <Fact>
    Public Sub TheWindowsPlaceIsKeptBetweenRuns()
        ProgramData.Start()
        Using frm = ProgramData.ShowMain()
            ' Closing the form saves its position, so the next main form must open at the same
            ' point.
            frm.Location = New Point(37, 41)
            frm.Close()
        End Using

        Using frm = ProgramData.ShowMain()
            Assert.Equal(New Point(37, 41), frm.Location)
        End Using
    End Sub

    <Fact>
    Public Sub ASecondLaunchBringsTheRunningWindowBack()
        ProgramData.Start()
        ' The application object is read by reflection from the program's assembly and used as its
        ' WindowsFormsApplicationBase.
        Dim app = CType(GetType(FrmMain).Assembly.GetType("BELLATRO.My.MyProject").GetProperty("Application", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), ApplicationServices.WindowsFormsApplicationBase)
        ' A desktop's window manager, which gives the focus to the window that asks for it.
        Dim windowManager = Process.Start("openbox")
        Try
            ' One second gives the window manager time to start before any window is shown.
            Threading.Thread.Sleep(1000)
            Using frm = ProgramData.ShowMain(), other As New Form
                ' Another window in front of the program's.
                other.Show()
                Assert.True(ProgramData.WaitFor(Function() Focused(other)))

                ' What the running program is told when the user starts it again.
                GetType(ApplicationServices.WindowsFormsApplicationBase).GetMethod("OnStartupNextInstance", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(app, {New ApplicationServices.StartupNextInstanceEventArgs(New ObjectModel.ReadOnlyCollection(Of String)({}), True)})

                Assert.True(ProgramData.WaitFor(Function() Focused(frm)))
            End Using
        Finally
            windowManager.Kill()
        End Try
    End Sub

    ''' <summary>
    ''' Messages are pumped first so a pending activation is processed before ActiveForm is read.
    ''' </summary>
    Private Shared Function Focused(frm As Form) As Boolean
        ProgramData.Pump()
        Return Form.ActiveForm Is frm
    End Function

    Private Class CommandRecorder
        Implements IObserver
        Private ReadOnly Commands As List(Of clsCommandMsg.EnumCommandMsg)
        Public Sub New(Commands As List(Of clsCommandMsg.EnumCommandMsg))
            Me.Commands = Commands
        End Sub
        Public Sub HandleEvent(EventToHandle As Object) Implements IObserver.HandleEvent
            ' Each event is cast to clsCommandMsg, so any other kind of object fails the cast.
            Commands.Add(CType(EventToHandle, clsCommandMsg).ActionType)
        End Sub
    End Class
End Class
