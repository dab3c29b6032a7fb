' Represents one software product offered by the launcher. It pairs per-language metadata with the
' matching clsSoftware entry from ClsCoreData.BellaTroObject, found by RegistryName. From these it
' works out the installed version, whether the product is installed, whether it needs installing
' or updating, and which versions are newer. The installed version is the first line of
' VERSION.DAT, read from a folder whose path is stored in the registry. No result is cached, so
' each read of Installato, DaAggiornare or DaAvviare repeats the registry lookups, file reads and
' list sorts. Option Compare Text makes every =, <> and > between strings case-insensitive.
Option Compare Text
Imports BellaTroShared
Imports System.IO
Imports Microsoft.Win32
Public Class ClsAppSoftware
    ''' <summary>
    ''' Chiave dell'entità per IEntityInterface
    ''' </summary>
    ''' <remarks>Per convenzione è la prima colonna che rappresenta la chiave principale dell'entità</remarks>
    Public Const KeyMember As String = "RegistryName"
    Public Const Action_Installa As String = "Installa"
    Public Const Action_Aggiorna As String = "Aggiorna"
    Public Const Action_Sito As String = "Sito"
    Public Const Action_Manuale As String = "Manuale"
    Public Const Action_VideoCorso As String = "VideoCorso"
    Public Const Action_Dettagli As String = "Dettagli"

    Public Property SoftwareName As String = String.Empty
    ''' <summary>
    ''' Valore del Registry corrispondente al nome del software
    ''' </summary>
    Public Property RegistryName As String = String.Empty
    ''' <summary>
    ''' Lingue abilitate
    ''' </summary>
    Public Property LingueAbilitate As String = String.Empty

    ''' <summary>
    ''' Identificativo della tabella dell'immagine
    ''' </summary>
    Public Property IdImmagine As Integer
    Public Property Ordine As Integer
    ''' <summary>
    ''' Elenco delle traduzioni 
    ''' </summary>
    ''' <remarks>Chiave: Linguaggio e Tipo di Metadato; Value: Metadato</remarks>
    Property Data As New Dictionary(Of Tuple(Of String, Integer), String)
    ''' <summary>
    ''' The integer values of this enum are the second half of each Data key. Numbering starts at 1,
    ''' so a DataType of 0 never matches an entry.
    ''' </summary>
    Enum EnumDataType
        Titolo = 1
        Descrizione
        UrlDownload
        UrlManuali
        UrlHelp
        UrlVideo
        UrlSito
        ToolTip
        ComandoAvvio
    End Enum
    ''' <summary>
    ''' Testo del messaggio di errore
    ''' </summary>
    Property ErrorList As New List(Of clsErrorMessage)
    ''' <summary>
    ''' Determina se il software è stato selezionato
    ''' </summary>
    Property SelezionatoPerAggiornamento As Boolean = True
    ''' <summary>
    ''' Tipo di software (0 = non specificato; 1 solo files; 2 solo Registry; 3 files o registry
    ''' </summary>
    Property IdTipoSoftware As Integer = 0
    ''' <summary>
    ''' Tipo di avvio: programma installato o servizio web
    ''' </summary>
    Enum enumTipoApp
        gwInstaller = 1
        gwService = 2
    End Enum
    ''' <summary>
    ''' Nome chiave registry dove cercare la versione installata
    ''' </summary>
    Property RegistryKeyName As String
    ''' <summary>
    ''' Nome valore registry dove cercare la versione installata
    ''' </summary>
    Property RegistryValueName As String
    ''' <summary>
    ''' Directory dove è installato il prodotto
    ''' </summary>
    Property InstallFolder As String
    ''' <summary>
    ''' File che contiene la directory dove è installato il prodotto
    ''' </summary>
    Property InstallFile As String
    ''' <summary>
    ''' Nasconde il prodotto
    ''' </summary>
    Property Nascosto As Boolean
    ''' <summary>
    ''' Sorts a copy of the version list in descending order of VersionToString and takes the first
    ''' entry, so this is the highest version of any language, Full or not. It returns "" when the
    ''' software is not listed or has no versions.
    ''' </summary>
    Function UltimaVersione() As String
        Dim SWObject As clsSoftware = GetSoftware()
        If SWObject Is Nothing Then Return ""

        Dim VList As List(Of clsVersion) = SWObject.VersionList.ToList()
        VList.Sort(Function(x, y) String.Compare(clsSharedUtilities.VersionToString(y.Version), clsSharedUtilities.VersionToString(x.Version)))
        If VList.Count > 0 Then
            Return VList.First().Version
        Else
            Return ""
        End If
    End Function
    Function GetSoftware() As clsSoftware
        ' Under Option Compare Text the name match ignores case, and Find returns the first match
        ' or Nothing.
        Return ClsCoreData.BellaTroObject.SoftwareList.Find(Function(S As clsSoftware) S.RegistryName = Me.RegistryName)
    End Function
    ''' <summary>
    ''' Returns the versions the user can move to, in ascending order, so callers can apply them in
    ''' sequence.
    ''' </summary>
    Function GetVersionToUpdate() As List(Of clsVersion)
        Dim SWObject As clsSoftware = GetSoftware()
        ' A software that the site does not list has nothing to update to.
        If SWObject Is Nothing Then Return New List(Of clsVersion)

        'Prendo la versione corrente
        Dim VersioneCorrente As String = VersioneInstallata
        Dim VersioneUltima = String.Empty
        Dim VList As List(Of clsVersion) = SWObject.VersionList.ToList()
        VList.Sort(Function(x, y) String.Compare(clsSharedUtilities.VersionToString(x.Version), clsSharedUtilities.VersionToString(y.Version)))
        ' The list is sorted ascending, so FindLast picks the highest Full version whose language
        ' is the current one or the empty language.
        Dim MyClsVersion As clsVersion = VList.FindLast(Function(Versione As clsVersion) Versione.Full And (Versione.Language = ClsApplicationProcedure.GetLinguaCorrente() Or Versione.Language = ""))
        If MyClsVersion IsNot Nothing Then
            VersioneUltima = MyClsVersion.Version
        End If

        ' A version qualifies when it is in the right language, is not "1.0.0.0000", and is
        ' strictly above both the installed version and the latest Full version. For example,
        ' installed 1.1 with Full 1.2 and patches 1.3 and 1.4 returns 1.3 and 1.4. When
        ' ControlloVersione is false, the installed version equals UltimaVersione, the highest
        ' key, so the result is empty. The > operator here follows Option Compare Text, unlike the
        ' String.Compare used in the sort.
        Dim VersionList As List(Of clsVersion) = VList.FindAll(Function(Versione As clsVersion) Versione.Version <> "1.0.0.0000" And (Versione.Language = ClsApplicationProcedure.GetLinguaCorrente() Or Versione.Language = "") And (clsSharedUtilities.VersionToString(Versione.Version) > clsSharedUtilities.VersionToString(VersioneCorrente) And clsSharedUtilities.VersionToString(Versione.Version) > clsSharedUtilities.VersionToString(VersioneUltima))).ToList()
        Return VersionList
    End Function

    ''' <summary>
    ''' Looks up the exact language first, then falls back to the entry stored under the empty
    ''' language. For example, a missing ("en", UrlSito) with a present ("", UrlSito) returns the
    ''' neutral URL. It returns String.Empty when neither exists.
    ''' </summary>
    Function GetData(ByVal Language As String, ByVal DataType As Integer) As String
        Dim MyData As String = String.Empty
        Dim Key As New Tuple(Of String, Integer)(Language, DataType)
        If Data.TryGetValue(Key, MyData) Then
            Return MyData
        End If
        Key = New Tuple(Of String, Integer)("", DataType)
        If Data.TryGetValue(Key, MyData) Then
            Return MyData
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' Versione installata
    ''' </summary>
    ReadOnly Property VersioneInstallata As String
        Get
            If ControlloVersione Then
                Return GetReleaseCorrente()
            Else
                ' Without the version check, the installed version is taken to be the latest
                ' listed one, so DaAggiornare never asks for an update.
                Return VersioneDisponibile
            End If
        End Get
    End Property
    ''' <summary>
    ''' Versione disponibile 
    ''' </summary>
    ReadOnly Property VersioneDisponibile As String
        Get
            Return UltimaVersione()
        End Get
    End Property
    ''' <summary>
    ''' Determina se il software è stato installato
    ''' </summary>
    ReadOnly Property Installato As Boolean
        Get
            ' Only IdTipoSoftware 3 checks for presence directly. The folder, the file and the
            ' registry value are tried in that order, and the first one found returns True.
            If ControlloVersione Then
                Select Case Me.IdTipoSoftware
                    Case 3
                        Dim MyFolder As String
                        If Not String.IsNullOrEmpty(InstallFolder) Then
                            MyFolder = ClsApplicationProcedure.ApplySpecialDir(Me.InstallFolder)
                            If Directory.Exists(MyFolder) Then Return True
                        End If
                        If Not String.IsNullOrEmpty(InstallFile) Then
                            MyFolder = ClsApplicationProcedure.ApplySpecialDir(Me.InstallFile)
                            If File.Exists(MyFolder) Then Return True
                        End If
                        If Not String.IsNullOrEmpty(RegistryKeyName) And Not String.IsNullOrEmpty(RegistryValueName) Then
                            Dim DefaultValue As String = ""
                            ' Registry.GetValue returns Nothing when the key does not exist.
                            Dim RegistryValue = My.Computer.Registry.GetValue(RegistryKeyName, RegistryValueName, DefaultValue)
                            If RegistryValue IsNot Nothing Then Return True
                        End If
                        Return False
                    Case Else
                        ' Every other type counts as installed when VERSION.DAT gives a non-empty
                        ' first line.
                        If Me.VersioneInstallata <> String.Empty Then Return True
                End Select
                Return False
            Else
                ' Without the version check the product is never reported as installed.
                Return False
            End If
        End Get
    End Property
    ''' <summary>
    ''' Determina se il software deve essere installato
    ''' </summary>
    ReadOnly Property DaInstallare As Boolean
        Get
            ' When ControlloVersione is false, Installato is always False, so any product with a
            ' download URL is offered for installation.
            Return Not Installato AndAlso UrlDownload <> String.Empty
        End Get
    End Property
    ReadOnly Property DaAggiornare As Boolean
        Get
            ' This is a plain string inequality between the highest listed version and the
            ' installed one, so any difference in either direction counts.
            Return Installato AndAlso UltimaVersione() <> VersioneInstallata
        End Get
    End Property
    ''' <summary>
    ''' Controllo della versione? Quando false, il prodotto sarà installato sempre!
    ''' </summary>
    Property ControlloVersione As Boolean
    ReadOnly Property DaAvviare As Boolean
        Get
            If ControlloVersione Then
                ' With the version check on, the product can be launched only when it is
                ' installed, up to date and has a launch command for the current language or the
                ' neutral one.
                Return Installato And Not DaAggiornare And GetData(ClsApplicationProcedure.GetLinguaCorrente(), EnumDataType.ComandoAvvio) <> ""
            Else
                Return GetData(ClsApplicationProcedure.GetLinguaCorrente(), EnumDataType.ComandoAvvio) <> ""
            End If
        End Get
    End Property
    ReadOnly Property UrlDownload As String
        Get
            Return GetData(ClsApplicationProcedure.GetLinguaCorrente(), EnumDataType.UrlDownload)
        End Get
    End Property
    ReadOnly Property UrlSito As String
        Get
            Return GetData(ClsApplicationProcedure.GetLinguaCorrente(), EnumDataType.UrlSito)
        End Get
    End Property
    ReadOnly Property SitoVisibile As Boolean
        Get
            Return UrlSito <> String.Empty
        End Get
    End Property
    ReadOnly Property UrlManuali As String
        Get
            Return GetData(ClsApplicationProcedure.GetLinguaCorrente(), EnumDataType.UrlManuali)
        End Get
    End Property
    ReadOnly Property ManualeVisibile As Boolean
        Get
            Return UrlManuali <> String.Empty
        End Get
    End Property
    ReadOnly Property UrlVideo As String
        Get
            Return GetData(ClsApplicationProcedure.GetLinguaCorrente(), EnumDataType.UrlVideo)
        End Get
    End Property
    ReadOnly Property VideoCorsoVisibile As Boolean
        Get
            Return UrlVideo <> ""
        End Get
    End Property
    ''' <summary>
    ''' Riferimento all'immagine nell'Object Repository
    ''' </summary>
    ReadOnly Property ImagePicture As Image
        Get
            ' The image is resolved per language from the image repository on each read.
            Return ClsApplicationProcedure.GetImageById(IdImmagine, ClsApplicationProcedure.GetLinguaCorrente(), ClsCoreData.Repository_Immagini)
        End Get
    End Property
    ReadOnly Property Descrizione
        Get
            Return GetData(ClsApplicationProcedure.GetLinguaCorrente(), EnumDataType.Descrizione)
        End Get
    End Property
    ReadOnly Property Titolo
        Get
            Return GetData(ClsApplicationProcedure.GetLinguaCorrente(), EnumDataType.Titolo)
        End Get
    End Property
    ReadOnly Property Key As String
        Get
            ' Returns the field named by KeyMember.
            Return RegistryName
        End Get
    End Property

    ''' <summary>
    ''' Reads the "path" value from the native registry location first, then from the Wow6432Node
    ''' view.
    ''' </summary>
    Function InstallPath() As String
        Dim RegistryValue As String = ""
        Dim DefaultValue As String = ""
        RegistryValue = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\ZENBETO\" & RegistryName, "path", DefaultValue)
        ' A missing key leaves RegistryValue as Nothing, which VB's = treats as equal to "", so
        ' the second location is still tried. The result may therefore be Nothing as well as "".
        If RegistryValue = "" Then
            RegistryValue = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Wow6432Node\Zenbeto\" & RegistryName, "path", DefaultValue)
        End If
        Return RegistryValue
    End Function
    ''' <summary>
    ''' Returns "" when there is no install path, no VERSION.DAT, an empty file, or any exception,
    ''' which is swallowed.
    ''' </summary>
    Function GetReleaseCorrente()
        Dim SoftwarePath As String = InstallPath()
        If SoftwarePath = "" Then Return ""
        Dim VersionNumber As String = ""
        Try
            Dim MyFile As String = System.IO.Path.Combine(SoftwarePath, "VERSION.DAT")
            If File.Exists(MyFile) Then
                Using objReader As New System.IO.StreamReader(MyFile)
                    ' The body returns on its first pass, so only the first line of the file is
                    ' ever read.
                    Do While objReader.Peek() <> -1
                        VersionNumber = objReader.ReadLine()
                        objReader.Close()
                        Return VersionNumber
                    Loop
                End Using
            End If
        Catch ex As Exception

        End Try
        Return VersionNumber
    End Function
    Function LaunchPath() As String
        Dim LaunchCommand As String = GetData(ClsApplicationProcedure.GetLinguaCorrente(), EnumDataType.ComandoAvvio)
        If Installato Then
            ' Replaces the "[InstallDir]" placeholder with the registry install path. If that path
            ' is Nothing, String.Replace removes the placeholder instead.
            Return LaunchCommand.Replace("[InstallDir]", InstallPath())
        Else
            ' When the product is not installed, or ControlloVersione is false, the command comes
            ' back with the placeholder untouched.
            Return LaunchCommand
        End If

    End Function


End Class
