' Holds the application's shared state and its start-up loading: file-name constants, the
' connection status, the content reader, the data loader, the dictionaries of images, software and
' groups, and the UI colors. CaricamentiIniziali first acts on Status, refreshing the descriptor
' and/or the application archive and rechecking the status. It then opens the data connection,
' registers the zip archives with ContentReader, and fills the dictionaries through CaricaImmagini
' and then CaricaSoftware before closing the reader and the connection. Every member is Shared, so
' all callers see the same state, and the loaders clear the image, software and group dictionaries
' before refilling them.
Imports BellaTroShared
Imports System.Xml.Serialization

Public Class ClsCoreData

    Public Const AllLanguage As String = ""
    Public Const SettingFile As String = "SETTINGS.XML"
    Public Const ParametriFile As String = "PARAMETRI"

    Public Const UpdateModeDownload As String = "DOWNLOAD"
    Public Const DownloadDir As String = "Download"
    Public Const PendingUpdateFile As String = "PendingUpdate.xml"
    Public Const UpdateSincTxtFile As String = "STARTSINC.TXT"
    Public Const VersionFile As String = "BELLATRO.XML"

    Public Shared ServiceName As String = ""
    Public Shared UltimaVersione As String
    Public Shared URL_ANALYTICS As String = ""
    Public Shared Property Lettura_Dimensione As Boolean = False 'True se si è attivo la richiesta se raccogliere le dimensioni delle cartelle dei software

    ''' <summary>
    ''' Replaced by DownloadBellaTroDescriptor only after a downloaded descriptor has been parsed
    ''' and written to disk.
    ''' </summary>
    Public Shared BellaTroObject As New BellaTroShared.ClsBellaTro
    ''' <summary>
    ''' Starts as NonConnesso; CaricamentiIniziali both reads it to choose the update work and
    ''' rewrites it afterwards.
    ''' </summary>
    Public Shared Property Status As EnumStatus = EnumStatus.NonConnesso
    Public Shared Property ApplicationListner As New EventListner
    Public Shared Property ApplicationSetting As New ClsApplicationSetting
    Public Shared Debugmode As Boolean
    Public Shared LinguaCorrente As clsLingua = Nothing

    Public Shared ApplicationInfo As New ClsApplicationInfo
    Public Shared ContentReader As New clsContentReader
    Public Shared DataLoader As New clsDataLoader


    Public Shared gc_LingueDisponibili As New Dictionary(Of String, clsLingua)
    Public Shared gc_traduzioni As New Dictionary(Of String, Dictionary(Of String, String))
    Public Shared gc_immagini As New Dictionary(Of String, ClsImmagine)
    Public Shared gc_gruppi As New Dictionary(Of String, ClsGruppo)
    Public Shared gc_software As New Dictionary(Of String, ClsAppSoftware)
    Public Shared Repository_Immagini As New clsBitmapRepository(Of String, Drawing.Image)(200)
    Public Shared gc_SpecialFolder As New Dictionary(Of String, Integer)

    Public Shared Color_BotBar_Download As Color = Color.FromArgb(0, 208, 42)
    Public Shared Color_BotBar_Error As Color = Color.FromArgb(0, 0, 42)
    Public Shared Color_BotBar_Ready As Color = Color.FromArgb(0, 200, 42)

    Public Shared Color_BtnAggiorna As Color = Color.FromArgb(0, 198, 42)
    Public Shared Color_BtnAvvia As Color = Color.FromArgb(0, 69, 42)
    Public Shared Color_BtnAvviaWeb As Color = Color.FromArgb(0, 134, 42)
    Public Shared Color_BtnScarica As Color = Color.FromArgb(0, 179, 42)
    Public Shared Color_FocusBorder As Color = Color.FromArgb(0, 69, 42)

    Public Shared Color_Zenbeto_Form As Color = Color.FromArgb(0, 85, 42)
    Public Shared Color_BackGround As Color = Color.FromArgb(240, 240, 240)
    Public Shared Color_Text_Fore As Color = Color.White
    Public Shared Color_Text_Pressed As Color = Color.White
    Public Shared Color_Text_Hovered As Color = Color.White

    Public Shared Error_FileName As String = "BELLATRO_ERROR.TXT"


    ''' <summary>
    ''' Runs every step after the Select whatever the status, so data is loaded even when
    ''' NonConnesso or in an error state; only the three "da aggiornare" statuses trigger downloads.
    ''' </summary>
    Public Shared Sub CaricamentiIniziali()
        Select Case Status
            ' The reader is closed before the archive is fetched with DirectDownload;
            ' FillFirstApplicationData then runs, and CheckUpdateStatus sets the status that the
            ' end of this method tests.
            Case EnumStatus.ApplicativoDaAggiornare
                'Scarico il file di registro
                ContentReader.Close()
                ClsAppManager.DirectDownload(IO.Path.Combine(ApplicationInfo.ApplicationCommonDataDir, ApplicationInfo.ZipName), ClsAppManager.GetPath(ApplicationInfo.ZipName))
                'Lo aggiungo al content reader
                ClsApplicationProcedure.FillFirstApplicationData()
                Status = ClsAppManager.CheckUpdateStatus()
            Case EnumStatus.VersioniDaAggiornare
                DownloadBellaTroDescriptor()
                Status = ClsAppManager.CheckUpdateStatus()
            ' Same as ApplicativoDaAggiornare, but the descriptor is refreshed first, so the
            ' status recheck sees both the new descriptor and the new archive.
            Case EnumStatus.VersioniEdApplicativoDaAggiornare
                ContentReader.Close()
                DownloadBellaTroDescriptor()
                ClsAppManager.DirectDownload(IO.Path.Combine(ApplicationInfo.ApplicationCommonDataDir, ApplicationInfo.ZipName), ClsAppManager.GetPath(ApplicationInfo.ZipName))


                ClsApplicationProcedure.FillFirstApplicationData()
                Status = ClsAppManager.CheckUpdateStatus()
        End Select

        'Caricamento dati
        DataLoader.OpenConnection()

        ' A zip-backed connection supplies its own archive (zf); any other connection lists its
        ' archives in the ARCHIVI table instead.
        If TypeOf DataLoader.cnData Is clsExpandoZipConnection Then
            ContentReader.ZipArchive.Add(CType(DataLoader.cnData, clsExpandoZipConnection).zf)
        Else
            Dim l_sListaArchivi As New List(Of Tuple(Of Integer, String))
            DataLoader.OleDbGenericDataReader("ARCHIVI",
                                                    Sub(dr)
                                                        ' Nz turns null fields into 0 and "", so a row with
                                                        ' no ordine sorts first, and a row with no NomeFile
                                                        ' resolves to the data folder itself, which
                                                        ' File.Exists rejects, so it is skipped.
                                                        l_sListaArchivi.Add(New Tuple(Of Integer, String)(ClsApplicationProcedure.Nz(dr("ordine"), 0), ClsApplicationProcedure.Nz(dr("NomeFile"), "")))
                                                    End Sub,
                                                    Nothing,
                                                    Nothing)
            ' Archives are added in ascending ordine: rows with ordine 3, 1, 2 are registered as
            ' 1, 2, 3; files missing from the data folder are skipped without error.
            l_sListaArchivi.Sort(Function(t1, t2) t1.Item1.CompareTo(t2.Item1))

            l_sListaArchivi.ForEach(Sub(t)
                                        If IO.File.Exists(IO.Path.Combine(ApplicationInfo.ApplicationCommonDataDir, t.Item2)) Then
                                            Dim l_zip As New ICSharpCode.SharpZipLib.Zip.ZipFile(New IO.FileStream(IO.Path.Combine(ApplicationInfo.ApplicationCommonDataDir, t.Item2), IO.FileMode.Open, IO.FileAccess.Read))
                                            If l_zip IsNot Nothing Then
                                                ContentReader.ZipArchive.Add(l_zip)
                                            End If
                                        End If
                                    End Sub)
        End If


        ' Images load before software; both read through the connection opened above, which is
        ' closed only after both finish.
        CaricaImmagini()
        CaricaSoftware()

        UsrCtllargeButton.ClearData()


        ContentReader.Close()
        DataLoader.CloseConnection()

        ' Only ConnessoEAggiornato is promoted: if any loaded software has DaAggiornare set, the
        ' status becomes ConnessoConAggiornamenti, and every other status is left as it is.
        If Status = EnumStatus.ConnessoEAggiornato Then
            If gc_software.Values.ToList.FirstOrDefault(Function(Software) Software.DaAggiornare) IsNot Nothing Then
                Status = EnumStatus.ConnessoConAggiornamenti
            End If
        End If

    End Sub


    ''' <summary>
    ''' Any failure is swallowed and is shown only in debug mode. On failure BellaTroObject and the
    ''' local descriptor file stay as they were.
    ''' </summary>
    Public Shared Sub DownloadBellaTroDescriptor()
        Dim l_downloader As New ClsDownloader
        Try
            ' The same GetPath(VersionFile) call gives the download location, and the bytes are
            ' kept in memory so they can be both parsed and saved.
            Dim descriptor As Byte() = l_downloader.DownloadData(ClsAppManager.GetPath(VersionFile))
            Dim l_XmlSerializer As XmlSerializer


            l_XmlSerializer = New XmlSerializer(GetType(ClsBellaTro))
            Dim l_bellaTro As ClsBellaTro
            ' DTD processing is prohibited and no resolver is set, so a descriptor containing a
            ' DTD throws and ends in the Catch, as a parse error does.
            l_bellaTro = l_XmlSerializer.Deserialize(System.Xml.XmlReader.Create(New IO.MemoryStream(descriptor), New System.Xml.XmlReaderSettings With {.DtdProcessing = System.Xml.DtdProcessing.Prohibit, .XmlResolver = Nothing}))
            ' Writing happens only after deserialization succeeded, so a descriptor that cannot be
            ' parsed never overwrites the local copy.
            IO.File.WriteAllBytes(IO.Path.Combine(ApplicationInfo.ApplicationCommonDataDir, VersionFile), descriptor)

            ' BellaTroObject changes only after the file was written, so the object in memory and
            ' the file on disk do not diverge on a write error.
            BellaTroObject = l_bellaTro

        Catch ex As Exception
            If Debugmode Then
                ClsApplicationProcedure.ShowError(ex)
            End If
            'NOP
        End Try
    End Sub

    ''' <summary>
    ''' IMMAGINI and IMMAGINI_CONTROLLI fill one dictionary, so an IdElemento equal to an existing
    ''' IdImmagine, or any repeated key, makes Add throw and stops the load.
    ''' </summary>
    Private Shared Sub CaricaImmagini()
        With DataLoader

            ' Both caches are emptied first so a second call refills them rather than failing on
            ' keys already present.
            gc_immagini.Clear()
            Repository_Immagini.Clear()

            .OleDbGenericDataReader("IMMAGINI",
                                Sub(dr As IDataReader)
                                    gc_immagini.Add(clsDataLoader.GetField(dr, "IdImmagine", ""), New ClsImmagine With {
                                                         .IdImmagine = clsDataLoader.GetField(dr, "IdImmagine", ""),
                                                         .Immagine = clsDataLoader.GetField(dr, "Immagine", "")
                                                    })
                                    ' Each image is also passed to GetImageById together with
                                    ' Repository_Immagini and the current language.
                                    ClsApplicationProcedure.GetImageById(clsDataLoader.GetField(dr, "IdImmagine", ""), ClsApplicationProcedure.GetLinguaCorrente(), Repository_Immagini)
                                End Sub,
                                Nothing,
                                Nothing)

            ' Control images are keyed by IdElemento, which is also passed to GetSvgImage and
            ' GetIcon for each row.
            .OleDbGenericDataReader("IMMAGINI_CONTROLLI",
                          Sub(dr As IDataReader)
                              gc_immagini.Add(clsDataLoader.GetField(dr, "IdElemento", ""), New ClsImmagine With {
                                                   .IdImmagine = clsDataLoader.GetField(dr, "IdElemento", ""),
                                                   .Immagine = clsDataLoader.GetField(dr, "Immagine", "")
                                              })
                              ClsApplicationProcedure.GetSvgImage(clsDataLoader.GetField(dr, "IdElemento", ""))
                              ClsApplicationProcedure.GetIcon(clsDataLoader.GetField(dr, "IdElemento", ""))
                          End Sub,
                          Nothing,
                          Nothing)
        End With

    End Sub

    ''' <summary>
    ''' The four tables are read in dependency order: SOFTWARE and GRUPPO must be loaded before
    ''' SOFTWARE_DATA and GRUPPO_SOFTWARE, whose rows are attached to entries looked up in those
    ''' dictionaries.
    ''' </summary>
    Private Shared Sub CaricaSoftware()
        With DataLoader
            ' These two variables are shared by the row callbacks below as TryGetValue outputs and
            ' are overwritten on every row.
            Dim l_Software1 As ClsAppSoftware = Nothing
            Dim l_Gruppo As ClsGruppo = Nothing

            gc_software.Clear()
            .OleDbGenericDataReader("SOFTWARE",
                    Sub(dr As IDataReader)
                        Dim l_LingueAbilitate As String = clsDataLoader.GetField(dr, "LingueAbilitate", "")
                        ' An empty LingueAbilitate enables the software for every language.
                        ' Contains is a substring test, so a key that appears anywhere in the list
                        ' matches. Without a language set, the default language is used.
                        If l_LingueAbilitate.Contains(ClsApplicationProcedure.GetLinguaCorrente()) = True Or String.IsNullOrEmpty(l_LingueAbilitate) = True Then
                            Dim l_Software As New ClsAppSoftware With {
                                .SoftwareName = clsDataLoader.GetField(dr, "SoftwareName", ""),
                                .RegistryName = clsDataLoader.GetField(dr, "RegistryName", ""),
                                .LingueAbilitate = clsDataLoader.GetField(dr, "LingueAbilitate", ""),
                                .IdImmagine = clsDataLoader.GetField(dr, "IdImmagine", ""),
                                .Ordine = clsDataLoader.GetField(dr, "Ordine", 0),
                                .ControlloVersione = clsDataLoader.GetField(dr, "ControlloVersione", False),
                                .IdTipoSoftware = clsDataLoader.GetField(dr, "IdTipoSoftware", 0),
                                .RegistryKeyName = clsDataLoader.GetField(dr, "RegistryKeyName", ""),
                                .RegistryValueName = clsDataLoader.GetField(dr, "RegistryValueName", ""),
                                .InstallFolder = clsDataLoader.GetField(dr, "InstallFolder", ""),
                                .InstallFile = clsDataLoader.GetField(dr, "InstallFile", ""),
                                .Nascosto = clsDataLoader.GetField(dr, "Nascosto", False)
                            }
                            ' A duplicate Key makes Add throw and ends the load.
                            gc_software.Add(l_Software.Key, l_Software)

                        End If
                    End Sub,
                    Nothing,
                    Nothing)

            .OleDbGenericDataReader("SOFTWARE_DATA",
                    Sub(dr As IDataReader)
                        ' Rows are matched by RegistryName against gc_software keys; rows for
                        ' software missing from gc_software, including software filtered out by
                        ' language, are dropped silently.
                        If gc_software.TryGetValue(clsDataLoader.GetField(dr, "RegistryName", ""), l_Software1) = True Then
                            l_Software1.Data.Add(New Tuple(Of String, Integer)(clsDataLoader.GetField(dr, "CodLingua", ""), clsDataLoader.GetField(dr, "DataType", "")), clsDataLoader.GetField(dr, "DataValue", ""))
                        End If
                    End Sub,
                    Nothing,
                    Nothing)

            ' Groups are cleared and rebuilt each time; here the reader takes a row-to-object
            ' Function and a Sub that stores each built group.
            gc_gruppi.Clear()
            .OleDbGenericDataReader("GRUPPO",
                    Function(dr As IDataReader)
                        Dim l_gruppo1 As New ClsGruppo With {
                            .Gruppo = clsDataLoader.GetField(dr, "Gruppo", ""),
                            .IdImmagine = clsDataLoader.GetField(dr, "IdImmagine", ""),
                            .IdTraduzione = clsDataLoader.GetField(dr, "IdTraduzione", ""),
                            .IdTipoGruppo = clsDataLoader.GetField(dr, "IdTipoGruppo", 1),
                            .Ordine = clsDataLoader.GetField(dr, "Ordine", 0)
                        }
                        Return l_gruppo1
                    End Function,
                    Sub(Gruppo As ClsGruppo)
                        gc_gruppi.Add(Gruppo.Key, Gruppo)
                    End Sub,
                    Nothing,
                    Nothing)

            .OleDbGenericDataReader("GRUPPO_SOFTWARE",
                    Sub(dr As IDataReader)
                        ' A link is kept only when both the group and the software exist; for
                        ' example, a row naming a group absent from GRUPPO adds nothing.
                        If gc_gruppi.TryGetValue(clsDataLoader.GetField(dr, "Gruppo", ""), l_Gruppo) = True And gc_software.TryGetValue(clsDataLoader.GetField(dr, "RegistryName", ""), l_Software1) = True Then
                            l_Gruppo.Software.Add(New Tuple(Of Integer, ClsAppSoftware)(clsDataLoader.GetField(dr, "Ordine", 0), l_Software1))
                        End If
                    End Sub,
                    Nothing,
                    Nothing)
        End With

        ' After all links are read, each group's list is sorted by Ordine on its own parallel
        ' task; List.Sort is not stable, so entries with equal Ordine can come out in any order.
        gc_gruppi.Values.ToList.AsParallel.ForAll(Sub(Gruppo)
                                                      Gruppo.Software.Sort(Function(t1, t2) t1.Item1.CompareTo(t2.Item1))
                                                  End Sub)
    End Sub

    ''' <summary>
    ''' CaricamentiIniziali acts on values 2, 3 and 4 and can turn 0 into 5; the other values are
    ''' not handled in this class.
    ''' </summary>
    Public Enum EnumStatus
        ConnessoEAggiornato = 0
        NonConnesso = 1
        VersioniDaAggiornare = 2
        ApplicativoDaAggiornare = 3
        VersioniEdApplicativoDaAggiornare = 4
        ConnessoConAggiornamenti = 5
        ErroreInstallazione = 6
        ServizioNonAvviato = 7
        AggiornamentoInCorso = 8
        ErroreOTA = 9
        ErroreAggiornamentoBELLATRO = 10
        AggiornamentoSuccessivo = 11
    End Enum
End Class
