Option Compare Text
#Region "Imports"

Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Xml.Serialization
Imports DevExpress.Utils.Svg
Imports DevExpress.XtraLayout
Imports BellaTroShared
Imports Microsoft.Win32


#End Region


''' <summary>
''' Shared helpers for startup, folders, language, translations, images and XML settings files; all
''' state lives in shared or global members, so every call affects the whole application.
''' </summary>
Public Class ClsApplicationProcedure

#Region "Application Startup"

    ''' <summary> azione default per la visualizzazione molto veloce degli errori </summary>
    Public Shared ShowErrorAction As Action(Of Object) = Sub(parameter)
                                                             If TypeOf (parameter) Is Exception Then
                                                                 MessageBox.Show(parameter.Message & vbCrLf & parameter.StackTrace, Traduzione(ApplicationInfo.ApplicationTitleTraductionId), MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                             Else
                                                                 MessageBox.Show(CStr(parameter), Traduzione(ApplicationInfo.ApplicationTitleTraductionId), MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                             End If
                                                         End Sub

    Friend Shared Sub ApplicationStartup()

        ' The steps below depend on their order. SetDebugMode fixes the common data and download
        ' folders that the folder creation, ContentHome and LoadUserSetting use.
        ' FillFirstApplicationData fills the language list that SetLanguage searches.
        ApplicationInfo.FillApplicationInfo()
        ' Passing False still turns on debug mode when Develop.txt is found next to the
        ' executable.
        SetDebugMode(False)
        SetSpecialDir()
        ' A failure to create the folder is reported through ShowError and startup continues.
        CreateSpecialDir(Environment.SpecialFolder.CommonApplicationData, ApplicationInfo.Registro_Common)

        If Not Directory.Exists(ApplicationInfo.ApplicationDownloadDir) Then Directory.CreateDirectory(ApplicationInfo.ApplicationDownloadDir)

        ' This must be set after SetDebugMode, which may change ApplicationCommonDataDir.
        ContentReader.ContentHome = ApplicationInfo.ApplicationCommonDataDir

        ' PRIMO PASSAGGIO L'UTENTE INSERISCE I DATI PER IL DOWNLOAD DEL DB
        LoadUserSetting()

        ' SECONDO PASSAGGIO IL PROGRAMMA SI COLLEGA E SCARICA LE TRADUZIONI E PARAMETRI DEL LINGUAGGIO PREDEFINITO 
        FillFirstApplicationData()

        ' TERZO PASSAGGIO L'UTENTE SCEGLIE LA LINGUA
        LinguaCorrente = SetLanguage("")


        ' QUARTO SI CONTROLLA SE C'E UN'AGGIORNAMENTO
        Status = ClsAppManager.CheckUpdateStatus()

        'Chiama l'iniziale di tutti i dati
        ClsCoreData.CaricamentiIniziali()
    End Sub

#End Region
    ''' <summary> Riempie un dizionario con lo specialDir e il relativo valore </summary>
    Public Shared Sub SetSpecialDir()

        ' The list is cleared first so a repeated call does not fail on duplicate keys in Add.
        gc_SpecialFolder.Clear()

        Dim SpecialFolderType As Type = GetType(Environment.SpecialFolder)
        Dim enumNames() As String = [Enum].GetNames(SpecialFolderType)

        For Each SpecialDir As String In enumNames

            Dim f As FieldInfo = SpecialFolderType.GetField(SpecialDir)

            ' The key is the enum name, so names that share a value are each added once and Add
            ' never meets a duplicate. For a static enum field, the argument to GetValue is
            ' ignored.
            gc_SpecialFolder.Add(SpecialDir, CType(f.GetValue(f), Integer))
        Next
    End Sub

    ''' <summary> Applica lo specialDir ad un path </summary>
    ''' <returns> Path tradotto </returns>
    Public Shared Function ApplySpecialDir(path As String) As String

        Dim TranslatedPath As String

        TranslatedPath = path
        ' Tokens are enum names in square brackets and match in any case. For example,
        ' "[desktop]\Logs" becomes the Desktop folder path followed by "\Logs". Bracketed text
        ' that is not an enum name is left as it is. A folder that does not exist on the machine
        ' gives an empty path.
        gc_SpecialFolder.ToList().ForEach(Sub(kp) TranslatedPath = Replace(TranslatedPath, "[" & kp.Key & "]", Environment.GetFolderPath(kp.Value), , , CompareMethod.Text))

        Return TranslatedPath
    End Function

    ''' <summary> Carica le impostazioni utente </summary>
    Public Shared Sub LoadUserSetting()
        ' Errors are not shown, so a missing file on first run is silent and ApplicationSetting
        ' keeps its current values.
        DeSerializeData(Path.Combine(ApplicationInfo.ApplicationCommonDataDir, "SETTINGS.XML"), ApplicationSetting, False)
        If ApplicationSetting.UsrID = "" Then
            ' A new GUID is generated only when no id was stored, and it is saved at once so it
            ' stays the same on later runs.
            ApplicationSetting.UsrID = Guid.NewGuid.ToString
            SerializeData(Path.Combine(ApplicationInfo.ApplicationCommonDataDir, "SETTINGS.XML"), ApplicationSetting)
        End If

        ' This is set after the save above, so the file keeps its own UpdateMode. In memory the
        ' value is always DOWNLOAD.
        ApplicationSetting.UpdateMode = "DOWNLOAD"

        ' CStr of Nothing gives "". A missing key and a missing value therefore both lead to the
        ' Wow6432Node lookup on the next line.
        ApplicationSetting.DownloadUrl = CStr(My.Computer.Registry.GetValue(String.Format("HKEY_LOCAL_MACHINE\Software\{0}\{1}", ApplicationInfo.CustomerName, ApplicationInfo.Registro_programma), "DOWNLOADURL", ""))
        If ApplicationSetting.DownloadUrl = "" Then ApplicationSetting.DownloadUrl = CStr(My.Computer.Registry.GetValue(String.Format("HKEY_LOCAL_MACHINE\Software\Wow6432Node\{0}\{1}", ApplicationInfo.CustomerName, ApplicationInfo.Registro_programma), "DOWNLOADURL", ""))
    End Sub

    ''' <summary> carica i dati principali </summary>
    Public Shared Sub FillFirstApplicationData()

        ' The reader must be set before OpenConnection. LoadFirstData must run while the
        ' connection is open.
        clsDataLoader.SetExpandoReader(DataLoader)

        With DataLoader
            .OpenConnection()
            Try
                LoadFirstData()
            Finally
                .CloseConnection()
            End Try
        End With

        If Not DeSerializeData(Path.Combine(ApplicationInfo.ApplicationCommonDataDir, "BELLATRO.XML"), BellaTroObject, False) Then
            ' This runs only when BELLATRO.XML is missing or cannot be read. SetLanguage has not
            ' run yet, so the date is parsed with the machine culture; the year-first form avoids
            ' ambiguity between day and month.
            BellaTroObject.LastUpdate = Date.Parse("2001/01/01")
        End If
    End Sub

    ''' <summary> Carica le lingue, le traduzioni e i parametri </summary>
    Private Shared Sub LoadFirstData()
        With DataLoader

            Dim tmptraduzione As String
            Dim tmptraduzioneList As List(Of clsLingua)
            Dim tmpresult As String

            ' pulisce le traduzioni e le lingue
            gc_LingueDisponibili.Clear()
            ' Both dictionaries are keyed by language code and are refilled together.
            gc_traduzioni.Clear()


            ' legge le lingue disponibili 
            .OleDbGenericDataReader(
                                "LINGUA",
                                GetType(clsLingua),
                                Sub(l As clsLingua)
                                    ' Rows with an empty key are skipped. A repeated key makes Add
                                    ' throw.
                                    If l.Key <> "" Then
                                        gc_LingueDisponibili.Add(l.Key, l)
                                        ' Every language gets an empty dictionary, so
                                        ' gc_traduzioni(Lingua.Key) exists for each entry in
                                        ' tmptraduzioneList below.
                                        gc_traduzioni.Add(l.Key, New Dictionary(Of String, String))
                                    End If
                                End Sub,
                                New Tuple(Of String, Object)() {},
                                Nothing
                                )

            ' salva la lista per il puntatore della funzione seguente
            tmptraduzioneList = gc_LingueDisponibili.Values.ToList()

            ' raccoglie le varie traduzioni
            tmptraduzione = Nothing
            ' Each row holds one column per language, named "Traduzione_" plus the key; for
            ' example, key "IT" reads column "Traduzione_IT". Empty or null texts are not stored,
            ' so Traduzione returns "" for them. An idTraduzione must be unique per language
            ' across all three translation tables, or Add throws.
            .OleDbGenericDataReader(
                           "TRADUZIONI_PIATTE_DATI",
                           Sub(dr)
                               tmptraduzione = Nz(dr("idTraduzione"), "")
                               tmptraduzioneList.ForEach(Sub(Lingua)
                                                             tmpresult = Nz(dr("Traduzione_" & Lingua.Key), "")
                                                             If tmpresult <> "" Then gc_traduzioni(Lingua.Key).Add(tmptraduzione, tmpresult)
                                                         End Sub)
                           End Sub,
                           Nothing,
                           Nothing
                           )
            .OleDbGenericDataReader(
                            "TRADUZIONI_PIATTE_INTERFACCE",
                                Sub(dr)
                                    tmptraduzione = Nz(dr("idTraduzione"), "")
                                    tmptraduzioneList.ForEach(Sub(Lingua)
                                                                  tmpresult = Nz(dr("Traduzione_" & Lingua.Key), "")
                                                                  If tmpresult <> "" Then gc_traduzioni(Lingua.Key).Add(tmptraduzione, tmpresult)
                                                              End Sub)
                                End Sub,
                                Nothing,
                                Nothing
                                )

            .OleDbGenericDataReader(
                            "TRADUZIONI_PIATTE_PROGRAMMA",
                            Sub(dr)
                                tmptraduzione = Nz(dr("idTraduzione"), "")
                                tmptraduzioneList.ForEach(Sub(Lingua)
                                                              tmpresult = Nz(dr("Traduzione_" & Lingua.Key), "")
                                                              If tmpresult <> "" Then gc_traduzioni(Lingua.Key).Add(tmptraduzione, tmpresult)
                                                          End Sub)
                            End Sub,
                            Nothing,
                            Nothing
                                )

            ' Legge le informazioni curiose presenti nella tabella parametri
            .OleDbGenericDataReader(
                            "PARAMETRI",
                             Sub(dr)
                                 ' Any IDParametro not listed below is ignored.
                                 tmptraduzione = Nz(dr("IDParametro"), "")
                                 Select Case tmptraduzione
                                     Case "ULTIMA_VERSIONE"
                                         UltimaVersione = clsDataLoader.GetField(dr, "ValoreStringa", "")
                                     Case "URL_ANALYTICS"
                                         URL_ANALYTICS = clsDataLoader.GetField(dr, "ValoreStringa", "")
                                     Case "LETTURA_DIMENSIONE"
                                         Lettura_Dimensione = clsDataLoader.GetField(dr, "ValoreNumero", False)
                                 End Select
                             End Sub,
                             Nothing,
                             Nothing
                                )

            ' Legge le informazioni sui colori
            .OleDbGenericDataReader(
                          "COLORI",
                           Sub(dr)
                               'Leggo l'ID del colore e lo trasformo in maiuscolo
                               tmptraduzione = Nz(dr("IdColore"), "").ToString.ToUpper()
                               'So quale e' e ne assegno il valore

                               Select Case tmptraduzione
                                   ' A null R, G or B becomes 0. Color.FromArgb throws if a
                                   ' component is outside 0 to 255, and alpha is always 255. A
                                   ' colour with no row keeps its previous value.
                                   Case "BotBar_Download".ToUpper
                                       Color_BotBar_Download = Color.FromArgb(Nz(dr("R"), 0), Nz(dr("G"), 0), Nz(dr("B"), 0))
                                   Case "BotBar_Error".ToUpper
                                       Color_BotBar_Error = Color.FromArgb(Nz(dr("R"), 0), Nz(dr("G"), 0), Nz(dr("B"), 0))
                                   Case "BotBar_Ready".ToUpper
                                       Color_BotBar_Ready = Color.FromArgb(Nz(dr("R"), 0), Nz(dr("G"), 0), Nz(dr("B"), 0))
                                   Case "BtnAggiorna".ToUpper
                                       Color_BtnAggiorna = Color.FromArgb(Nz(dr("R"), 0), Nz(dr("G"), 0), Nz(dr("B"), 0))
                                   Case "BtnAvvia".ToUpper
                                       Color_BtnAvvia = Color.FromArgb(Nz(dr("R"), 0), Nz(dr("G"), 0), Nz(dr("B"), 0))
                                   Case "BtnAvviaWeb".ToUpper
                                       Color_BtnAvviaWeb = Color.FromArgb(Nz(dr("R"), 0), Nz(dr("G"), 0), Nz(dr("B"), 0))
                                   Case "BtnScarica".ToUpper
                                       Color_BtnScarica = Color.FromArgb(Nz(dr("R"), 0), Nz(dr("G"), 0), Nz(dr("B"), 0))
                                   Case "FocusBorder".ToUpper
                                       Color_FocusBorder = Color.FromArgb(Nz(dr("R"), 0), Nz(dr("G"), 0), Nz(dr("B"), 0))
                                   Case "Zenbeto_Form".ToUpper
                                       Color_Zenbeto_Form = Color.FromArgb(Nz(dr("R"), 0), Nz(dr("G"), 0), Nz(dr("B"), 0))
                                   Case "BackGround".ToUpper
                                       Color_BackGround = Color.FromArgb(Nz(dr("R"), 0), Nz(dr("G"), 0), Nz(dr("B"), 0))
                                   Case "Text_Fore".ToUpper
                                       Color_Text_Fore = Color.FromArgb(Nz(dr("R"), 0), Nz(dr("G"), 0), Nz(dr("B"), 0))
                                   Case "Text_Pressed".ToUpper
                                       Color_Text_Pressed = Color.FromArgb(Nz(dr("R"), 0), Nz(dr("G"), 0), Nz(dr("B"), 0))
                                   Case "Text_Hovered".ToUpper
                                       Color_Text_Hovered = Color.FromArgb(Nz(dr("R"), 0), Nz(dr("G"), 0), Nz(dr("B"), 0))
                               End Select

                           End Sub,
                           Nothing,
                           Nothing
                               )


            ContentReader.Close()
        End With
    End Sub

    Public Shared Function StartupPath() As String
        ' The base directory normally ends with a separator, which the concatenation in
        ' SetDebugMode relies on.
        Return AppDomain.CurrentDomain.BaseDirectory
    End Function


#Region "Gestione Lingua"
    ''' <summary>Legge la lingua corrente</summary>
    ''' <returns></returns>
    Public Shared Function GetLinguaCorrente() As String
        If LinguaCorrente Is Nothing Then
            ' Matches DefaultLanguage while no language has been set.
            Return "IT"
        Else
            Return LinguaCorrente.Key
        End If
    End Function

#End Region

    ''' <summary>
    ''' Setta o meno il debugmode a true o false la cartella dei contenuti verra spostate sulla cartella dei contenuti
    ''' una cartella sopra a quella dell'eseguibile ,inoltre viene letta la clsApplicationInfo per settare la commonDatadir
    ''' </summary>
    ''' <param name="Debug"></param>
    Public Shared Sub SetDebugMode(Optional Debug As Boolean = False)
        Dim tmpPath As String

        'Setta l'applicationdir
        ApplicationInfo.ApplicationDir = StartupPath

        'setta il debug per la directory
        If Debug Or FileIO.FileSystem.FileExists(Path.Combine(StartupPath, "Develop.txt")) Then
            Debugmode = True
        Else
            Debugmode = False
        End If

        'setta l'applicationcommondatadir
        If Debugmode Then
            ' This is plain concatenation, so "C:\App\" gives "C:\App\..\GWSINCDATA".
            ApplicationInfo.ApplicationCommonDataDir = Path.Combine(StartupPath & "..\GWSINCDATA")
        Else
            ApplicationInfo.ApplicationCommonDataDir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "BELLATRO")
        End If

        'legge dal file Develop.txt la posizione della cartella dati
        If FileIO.FileSystem.FileExists(Application.StartupPath & "\Develop.txt") Then
            Dim DevelopText As String = File.ReadAllText(Application.StartupPath & "\Develop.txt", System.Text.Encoding.Default)
            Dim matches As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(DevelopText, "^ApplicationCommonDataDir = ([^\r\n]*):?\r?$", System.Text.RegularExpressions.RegexOptions.Multiline)
            If matches IsNot Nothing AndAlso matches.Groups(1).Success Then
                tmpPath = matches.Groups(1).Value
                If tmpPath.StartsWith("\") Then
                    ' A value starting with "\" is relative to the startup folder; for example,
                    ' "\..\Data" becomes the full path of the Data folder next to it, with a
                    ' trailing "\".
                    ApplicationInfo.ApplicationCommonDataDir = FileIO.FileSystem.GetDirectoryInfo(Application.StartupPath & tmpPath).FullName & "\"
                Else
                    ApplicationInfo.ApplicationCommonDataDir = tmpPath
                End If

            End If
        End If

        ' controlla che l'ultimo carattere sia sempre \
        If Not ApplicationInfo.ApplicationCommonDataDir.EndsWith("\") Then ApplicationInfo.ApplicationCommonDataDir = ApplicationInfo.ApplicationCommonDataDir & "\"
        ' Combine is given a folder that always ends with "\" here.
        ApplicationInfo.ApplicationDownloadDir = Path.Combine(ApplicationInfo.ApplicationCommonDataDir, "Download")
    End Sub

    ''' <summary> imposta la lingua inviata come parametro o cerca le opzioni nel registro </summary>
    ''' <returns>
    ''' </returns>
    Public Shared Function SetLanguage(Optional Language As String = "") As clsLingua
        Dim result As clsLingua = Nothing
        Dim returnkey As RegistryKey

        ' se è vuota controlla l'utente poi la macchina poi default
        returnkey = Registry.CurrentUser.OpenSubKey(ApplicationInfo.RegistryPath)
        ' A value stored for the user replaces the Language argument, even a non-empty one.
        ' Appending "" turns a missing value into "". The lookup order is user, then the 32-bit
        ' machine view, then the native machine view, then DefaultLanguage.
        If Not returnkey Is Nothing Then Language = returnkey.GetValue("Language") & ""
        returnkey?.Close()
        If Language = "" Then Language = CStr(Registry.GetValue(String.Format("HKEY_LOCAL_MACHINE\Software\Wow6432Node\{0}\{1}", ApplicationInfo.CustomerName, ApplicationInfo.Registro_programma), "LANGUAGE", ""))

        'Registry Language
        If Language = "" Then Language = CStr(Microsoft.Win32.Registry.GetValue(String.Format("HKEY_LOCAL_MACHINE\SOFTWARE\{0}\{1}", ApplicationInfo.CustomerName, ApplicationInfo.Registro_programma), "LANGUAGE", ""))

        If Language = "" Then Language = DefaultLanguage()

        gc_LingueDisponibili.TryGetValue(Language, result)

        ' For an unknown code, Nothing is returned and the thread culture is left unchanged.
        If result Is Nothing Then Return Nothing

        ' The CultureInfo constructor throws if result.CultureInfo is not a valid culture name.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(result.CultureInfo)
        Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo(result.CultureInfo)

        ' Writable copies are made so only the currency symbol changes. The UI culture keeps the
        ' standard symbol.
        Dim ci As System.Globalization.CultureInfo = TryCast(System.Globalization.CultureInfo.CurrentCulture.Clone(), System.Globalization.CultureInfo)
        Dim nfi As System.Globalization.NumberFormatInfo = CType(System.Globalization.NumberFormatInfo.CurrentInfo.Clone, System.Globalization.NumberFormatInfo)
        nfi.CurrencySymbol = result.CurrencySymbol
        ci.NumberFormat = nfi
        System.Threading.Thread.CurrentThread.CurrentCulture = ci
        Return result
    End Function

    ''' <summary> Trova la lingua di default Modificare nella procedura  </summary>
    ''' <returns>Ritorna l'ID della lingua di default</returns>
    Public Shared Function DefaultLanguage() As String
        Return "IT"
    End Function

    ''' <summary>traduce una stringa </summary>
    Public Shared Function Traduzione(CodiceTraduzione As String) As String
        Dim result As String = ""
        Dim Testi As Dictionary(Of String, String) = Nothing
        ' Until SetLanguage has set a language the default language's texts are used. Before the
        ' texts are loaded, or for a code with no text, gives "".
        If gc_traduzioni.TryGetValue(GetLinguaCorrente(), Testi) AndAlso Testi.TryGetValue(CodiceTraduzione, result) Then
            Return result
        End If
        Return ""
    End Function

    ''' <summary> Richiama l'evento che mostra i messaggi di errore dalle librerie senza far riferimento a BellaTro </summary>
    Public Shared Sub ShowError(p As Object)
        ' Does nothing if ShowErrorAction has been set to Nothing.
        If ShowErrorAction IsNot Nothing Then ShowErrorAction(p)
    End Sub


    ''' <summary> crea la cartella specialDir </summary>
    Public Shared Sub CreateSpecialDir(d As Environment.SpecialFolder, Folder As String)
        If Not Directory.Exists($"{Environment.GetFolderPath(d)}\{Folder}") Then
            Try
                Directory.CreateDirectory($"{Environment.GetFolderPath(d)}\{Folder}")
            Catch ex As Exception
                ShowError(ex)
            End Try
        End If
    End Sub

    Public Shared Function CheckDesignMode() As Boolean
        Dim CurrentProcess As Process = System.Diagnostics.Process.GetCurrentProcess
        ' visual studio design mode is running
        Return (CurrentProcess.ProcessName = "devenv") Or LicenseManager.CurrentContext.UsageMode = LicenseUsageMode.Designtime
    End Function

    ''' <summary> Effettua il controllo sull'esistenza di un record restituendo un valore di Default </summary>
    ''' <param name="val">Valore da controllare</param>
    ''' <param name="defaultvalue">Valore di default da utilizzare se è presente NULL</param>
    <DebuggerStepThrough>
    Public Shared Function Nz(val, defaultvalue)
        ' Only DBNull and Nothing are replaced; an empty string is returned as it is.
        If IsDBNull(val) Or val Is Nothing Then
            Return defaultvalue
        Else
            Return val
        End If
    End Function

#Region "Gestione Immagini"

    Public Shared Function GetImageById(ImageId As String, LinguaCorrente As String, Optional ImageRepository As clsBitmapRepository(Of String, Image) = Nothing) As Bitmap
        'Cerca l'immagine dei contenuti    

        Dim LocalImage As ClsImmagine = Nothing

        ' An unknown id returns Nothing.
        If gc_immagini.TryGetValue(ImageId.ToString, LocalImage) Then
            Dim tmpPath$ = LocalImage.Percorso
            If ImageRepository Is Nothing Then
                Dim res As Bitmap = ContentReader.GetImage(Path.Combine(ApplicationInfo.ImagePath, tmpPath))
                ' White pixels become transparent only on this path. Images from the repository
                ' are returned unchanged.
                If res IsNot Nothing Then res.MakeTransparent(Color.White)
                Return res
            Else
                Return ImageRepository.GetValue(Path.Combine(ApplicationInfo.ImagePath, tmpPath), Function(p1, p2) ContentReader.GetImage(p1), Nothing)
            End If

        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Data must not be Nothing, because its runtime type picks the serializer. On any failure Data
    ''' is unchanged and the result is False.
    ''' </summary>
    Public Shared Function DeSerializeData(FileName$, ByRef Data As Object, Optional ShowErr As Boolean = True) As Boolean
        Dim fs As FileStream = Nothing
        Try
            fs = New FileStream(FileName, FileMode.Open, FileAccess.Read)
            Dim xmlSe As New XmlSerializer(Data.GetType)
            Data = xmlSe.Deserialize(fs)
            Return True
        Catch ex As Exception
            If ShowErr Then ShowError(ex)
        Finally
            If fs IsNot Nothing Then fs.Close()
        End Try
        Return False
    End Function

    Public Shared Function SerializeData(FileName$, Data As Object) As Boolean
        Dim fs As FileStream = Nothing
        Try
            ' FileMode.Create truncates an existing file, so a failure during Serialize can leave
            ' the file incomplete.
            fs = New FileStream(FileName, FileMode.Create)
            Dim xmlSe As New XmlSerializer(Data.GetType)
            xmlSe.Serialize(fs, Data)
            Return True
        Catch ex As Exception
            ShowError(ex)

        Finally
            If fs IsNot Nothing Then fs.Close()
        End Try
        Return False
    End Function
#End Region

#Region "load resource methods"

    ''' <summary>crea una Immagine SVG a partire dal codice</summary>
    ''' <param name="Id"></param>
    ''' <returns></returns>
    Public Shared Function GetSvgImage(Id As String) As SvgImage
        Dim LocalImage As ClsImmagine = Nothing
        If gc_immagini.TryGetValue(Id, LocalImage) Then
            If ClsImmagine.IsSvgImage(LocalImage.Percorso) Then
                ' The content is loaded once and cached on the ClsImmagine entry. Non-SVG paths
                ' return Nothing.
                If LocalImage.Content Is Nothing Then LocalImage.Content = ContentReader.GetSvgImage(Path.Combine(ApplicationInfo.ImagePath, LocalImage.Percorso))
                Return CType(LocalImage.Content, SvgImage)
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function GetIcon(Id As String) As Icon
        Dim LocalImage As ClsImmagine = Nothing
        If gc_immagini.TryGetValue(Id, LocalImage) Then
            If ClsImmagine.IsIcon(LocalImage.Percorso) Then
                ' Cached like GetSvgImage. Paths that are not icons return Nothing.
                If LocalImage.Content Is Nothing Then LocalImage.Content = ContentReader.GetIcon(Path.Combine(ApplicationInfo.ImagePath, LocalImage.Percorso))
                Return CType(LocalImage.Content, Icon)
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function
#End Region

    Public Shared Function GetControlText(Owner As Control, Control As Object, Text$) As String
        ' In debug mode only keys that have a translation are returned, and missing ones are
        ' logged. Otherwise the key is always built, e.g. "FrmMain.BtnOk.Text".
        If Debugmode Then
            Dim tmp$ = $"{Owner.GetType.Name}.{Control.Name}.{Text}"
            If Not gc_traduzioni(GetLinguaCorrente()).ContainsKey(tmp) Then
                Diagnostics.Debug.WriteLine($"Missing:{tmp}")
                Return ""
            Else
                Return tmp
            End If
        Else
            Return $"{Owner.GetType.Name}.{Control.Name}.{Text}"
        End If
    End Function

    ''' <summary>Rende invisible il gruppo</summary>
    Public Shared Sub DisappearLayoutGroup(ctrl As LayoutControlGroup)
        ' Removes the padding, spacing, caption and borders while keeping the group's items.
        ctrl.Padding = New DevExpress.XtraLayout.Utils.Padding(0)
        ctrl.Spacing = New DevExpress.XtraLayout.Utils.Padding(0)
        ctrl.TextVisible = False
        ctrl.GroupBordersVisible = False
    End Sub

    Public Shared Sub SetLayoutSize(LC As LayoutControl, c As Control, ControlSize As Size)
        Dim lci As DevExpress.XtraLayout.LayoutControlItem = LC.GetItemByControl(c)
        lci.SizeConstraintsType = SizeConstraintsType.Custom
        ' Height 0 keeps the item's current height. For example, Size(120, 0) on an item 24 high
        ' fixes it at 120×24. Equal MinSize and MaxSize pin the size.
        If ControlSize.Height = 0 Then
            lci.MinSize = New Size(ControlSize.Width, lci.Height)
            lci.MaxSize = New Size(ControlSize.Width, lci.Height)
        Else
            lci.MinSize = ControlSize
            lci.MaxSize = ControlSize
        End If
    End Sub

    Public Shared Sub ExcuteAction(Command As clsCommandMsg.EnumCommandMsg)
        ExcuteAction(Command, Nothing)
    End Sub
    Public Shared Sub ExcuteAction(Command As clsCommandMsg.EnumCommandMsg, Argument As Object)
        ApplicationListner.Notify(New clsCommandMsg(Command, Argument))
    End Sub

    ''' <summary>
    ''' Converte un svg in bitmap e ritorna un icon
    ''' </summary>
    ''' <param name="Name">Nome dell'immagine nel resource</param>
    ''' <returns>icona</returns>
    Public Shared Function SvgToIco(Name As String) As Icon
        Dim svg As SvgImage = GetSvgImage(Name)
        If svg Is Nothing Then Return Nothing

        Dim svgBmp As New DevExpress.Utils.Svg.SvgBitmap(svg)
        ' Scale 1 renders at the SVG's own size. SetResolution changes only the DPI metadata, not
        ' the pixel count. The icon is a copy: both bitmaps are released once it is made.
        Using Rendered As Image = svgBmp.Render(Nothing, 1), b As New Bitmap(Rendered)
            b.SetResolution(16, 16)
            Return Icon.FromHandle(b.GetHicon)
        End Using

    End Function

    Public Shared Function SetLocalFile(filename As String) As String
        ' Only the file name is kept, and existence is not checked.
        Return $"{Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)}\{ApplicationInfo.Registro_utente}\{Path.GetFileName(filename)}"
    End Function

    ''' <summary>
    ''' cerca il file con il nome filename
    ''' Priorita': 
    ''' 1 - localapplicationdata
    ''' 2 - commondata 
    ''' 3 - nella startup path
    ''' </summary>
    ''' <param name="filename">nome del file</param>
    ''' <param name="UseLocalApplicationData">se false cercherà solo nel commondata e nella startup path </param>
    ''' <returns>percorso completo</returns>
    Public Shared Function GetLocalFile(filename As String, Optional UseLocalApplicationData As Boolean = True) As String
        Dim localPath As String = ""
        ' Folder parts are dropped, so "sub\a.xml" is searched as "a.xml". If no location has the
        ' file, "" is returned.
        filename = Path.GetFileName(filename)
        If UseLocalApplicationData Then
            localPath = $"{Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)}\{ApplicationInfo.Registro_utente}\{filename}"
            If File.Exists(localPath) Then Return localPath
        End If
        localPath = $"{Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)}\{ApplicationInfo.Registro_Common}\{filename}"
        If File.Exists(localPath) Then Return localPath
        localPath = Path.Combine(ApplicationInfo.ApplicationDir, filename)
        If File.Exists(localPath) Then Return localPath

        Return ""
    End Function

End Class
