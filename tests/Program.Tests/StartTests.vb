''' <summary>
''' Checks what startup loads from data.zip when there is no site or service: languages,
''' translations, colours, the software and groups, the main window's tiles, and the
''' FileNotFoundException when data.zip is absent. Each test calls Prepare itself, so it starts from
''' a new data folder and an empty error list.
''' </summary>
<Collection("Machine")>
Public Class StartTests

    <Fact>
    Public Sub StartLoadsTheDataAndShowsATileForEachVisibleSoftware()
        ProgramData.Prepare()

        ProgramData.Start()

        Assert.Equal("it-IT", gc_LingueDisponibili("IT").CultureInfo)
        Assert.Equal("IT", LinguaCorrente.Key)
        Assert.Equal("Aggiorna", ClsApplicationProcedure.Traduzione("AGGIORNA"))
        Assert.Equal("File mancante.", ClsApplicationProcedure.Traduzione("ERRORE12"))
        Assert.Equal(Color.FromArgb(20, 160, 60).ToArgb(), Color_BtnAvvia.ToArgb())
        Assert.Equal({"BELLATRO", "CALCOLO", "EDITORPRO", "NUOVO", "PORTALE"}, gc_software.Keys.OrderBy(Function(k) k).ToArray())
        Assert.Equal({"AGGIORNAMENTI", "TUTTI", "UTILITA"}, gc_gruppi.Keys.OrderBy(Function(k) k).ToArray())
        ' Prepare leaves DOWNLOADURL blank, so startup reaches no site and the status stays
        ' NonConnesso.
        Assert.Equal(ClsCoreData.EnumStatus.NonConnesso, Status)
        Using frm = ProgramData.ShowMain()
            ' gc_software holds five entries but only four tiles are built; BELLATRO is the one
            ' without a tile, as VisibleTiles shows below.
            Assert.Equal(4, ProgramData.Find(Of UsrCtrlSoftware)(frm).Count)
            ' The menu focuses the first group that has software, which shows them all.
            Assert.Equal({"CALCOLO", "EDITORPRO", "NUOVO", "PORTALE"}, ProgramData.VisibleTiles(frm))
        End Using
        Assert.Empty(ProgramData.Errors)
    End Sub

    <Fact>
    Public Sub AnUnknownStoredLanguageStartsInTheDefaultLanguage()
        ProgramData.Prepare()
        ' Written before Start and deleted in Finally, so the bad value can't reach later tests
        ' even if Start throws.
        Microsoft.Win32.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\ZENBETO\BELLATRO2", "LANGUAGE", "XX")
        Try
            ProgramData.Start()
        Finally
            Using key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ZENBETO\BELLATRO2", True)
                key.DeleteValue("LANGUAGE")
            End Using
        End Try

        Assert.Equal("Aggiorna", ClsApplicationProcedure.Traduzione("AGGIORNA"))
        Assert.Contains("CALCOLO", gc_software.Keys)
        Assert.Empty(ProgramData.Errors)
    End Sub

    <Fact>
    Public Sub AMissingDataZipEndsInTheProgramsFileNotFoundMessage()
        ProgramData.Prepare(WithData:=False)

        ' A missing data.zip makes Start throw instead of reporting through ShowErrorAction.
        Dim ex = Assert.Throws(Of FileNotFoundException)(Sub() ProgramData.Start())

        ' The condition on which My.Application's startup shows its own "file not found" message.
        Assert.Equal(ApplicationInfo.ZipName, Path.GetFileName(ex.FileName))
    End Sub
End Class
