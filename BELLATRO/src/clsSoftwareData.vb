' Builds the display data for one software package. SetData reads its descriptions and compares
' the release recorded on this machine with the versions on offer. It then picks the logo and
' colours for the resulting state and the list of updates to apply. Option Compare Text makes
' every string =, > and Select Case here, including the version comparisons, ignore case.
' GetSoftwareState must run before the image and colour lookups and SetListaUpdate, since they
' read SoftwareState, VersioneAttuale and the private version fields it fills;
' SoftwareDataComparer sorts instances by Order.
Option Compare Text

Imports BellaTroShared

Public Class clsSoftwareData
    ''' <summary>
    ''' NonInstallato when no release is recorded or no version matches the language, Aggiornato
    ''' when the highest offered version equals the installed one, NonAggiornato otherwise.
    ''' </summary>
    Enum EnumSoftwareState
        NonInstallato
        NonAggiornato
        Aggiornato
    End Enum

    Property Software As clsSoftware
    Property SoftwareState As EnumSoftwareState
    Property Image As Bitmap
    Property Titolo As String = ""
    Property Descrizione As String = ""
    Property DownloadUrl As String = ""
    Property Url As String = ""
    Property BoxColor As Drawing.Color
    Property BackGroundColor As Drawing.Color
    Property VersioneAttuale As String
    Property DataVersioneAttuale As Date
    Property VersioneDisponibile As String
    Property DataVersioneDisponibile As Date
    Property Dimensione As Double = 0
    Property Order As Integer
    Property Selected As Boolean = True
    ''' <summary>
    ''' Checked by SoftwareError; any entry switches the colour lookups to the error colours, so it
    ''' must be filled before SetData for that to show.
    ''' </summary>
    Property ErrorList As New List(Of clsErrorMessage)
    Property ShowSoftware As Boolean = True

    ''' <summary>
    ''' Set by GetSoftwareState: the entry matching the installed release, and the highest version
    ''' for the current or a blank language; each stays Nothing when none is found.
    ''' </summary>
    Private vObyVersioneCorrente As clsVersion
    Private vObyVersioneDisponibile As clsVersion
    ''' <summary>
    ''' Keyed by clsVersion.Key; SortedList.Add throws on a duplicate key, so the versions picked by
    ''' SetListaUpdate need distinct keys.
    ''' </summary>
    Private ListaUpdate As New SortedList(Of String, clsVersion)

    Sub SetData()
        ' Cleared first; GetSoftwareState then sets it to the recorded release, and the block
        ' below replaces it with the matched entry's Version.
        VersioneAttuale = ""
        GetSoftwareDescriptions(Software)
        ' Must come before the image and colour lookups, which branch on SoftwareState.
        SoftwareState = GetSoftwareState(Software)
        Image = GetSoftwareImage(Software)
        BoxColor = GetBoxColor(Software)
        BackGroundColor = GetBackGroundColor(Software)
        If vObyVersioneCorrente Is Nothing Then
            DataVersioneAttuale = Nothing
        Else
            DataVersioneAttuale = vObyVersioneCorrente.Data
            VersioneAttuale = vObyVersioneCorrente.Version
        End If

        If vObyVersioneDisponibile Is Nothing Then
            DataVersioneDisponibile = Nothing
            VersioneDisponibile = ""
        Else
            DataVersioneDisponibile = vObyVersioneDisponibile.Data
            VersioneDisponibile = vObyVersioneDisponibile.Version
        End If

        SetListaUpdate()

    End Sub
    Sub SetListaUpdate()
        Dim MaxRelease As String = ""
        Dimensione = 0
        ListaUpdate.Clear()
        Dim oby As clsVersion
        ' Only an out-of-date package gets an update list; otherwise the list is emptied and
        ' Dimensione stays 0.
        If SoftwareState = EnumSoftwareState.NonAggiornato Then
            'normalmente mancherà solo l'ultima release
            'nel caso siano presenti più full
            'esco col ultima full
            For Each oby In Software.VersionList
                ' First pass: find the highest full release newer than the installed one.
                If clsSharedUtilities.VersionToString(oby.Version) > clsSharedUtilities.VersionToString(VersioneAttuale) Then
                    If oby.Full Then
                        If clsSharedUtilities.VersionToString(oby.Version) > clsSharedUtilities.VersionToString(MaxRelease) Then
                            MaxRelease = oby.Version
                        End If
                    End If

                End If
            Next
            ' Second pass keeps each release newer than the installed one and not older than that
            ' full release, summing sizes. Example, with versions ordered by VersionToString:
            ' installed 1.0, offered 1.1, 1.2 full, 1.3, 1.4 full, 1.5 gives MaxRelease 1.4 and
            ' keeps 1.4 and 1.5.
            For Each oby In Software.VersionList
                If clsSharedUtilities.VersionToString(oby.Version) > clsSharedUtilities.VersionToString(VersioneAttuale) And
                    clsSharedUtilities.VersionToString(oby.Version) >= clsSharedUtilities.VersionToString(MaxRelease) Then
                    ListaUpdate.Add(oby.Key, oby)
                    Dimensione += oby.Size
                End If
            Next
        Else
            ListaUpdate.Clear()
        End If
    End Sub
    ''' <summary>
    ''' La lingua corrente di ApplicationFunction, il codice con cui si confrontano le lingue.
    ''' </summary>
    Private Shared ReadOnly Property LinguaCorrente As String
        Get
            Return ApplicationFunction.LinguaCorrente
        End Get
    End Property
    ''' <summary>
    ''' Applies entries whose language is the current one or blank; when several match the same Id,
    ''' the one later in TextList wins, and unknown Ids are ignored.
    ''' </summary>
    Sub GetSoftwareDescriptions(ByVal oby As clsSoftware)
        Dim objeccLingua As clsText

        For Each objeccLingua In oby.TextList
            If objeccLingua.Language = LinguaCorrente Or (objeccLingua.Language & "") = "" Then

                Select Case objeccLingua.Id
                    Case "SHORTDESCRIPTION"
                        Titolo = objeccLingua.Text
                    Case "LONGDESCRIPTION"
                        Descrizione = objeccLingua.Text
                    Case "DOWNLOADURL"
                        DownloadUrl = objeccLingua.Text
                    Case "URL"
                        Url = objeccLingua.Text
                    Case "VISUALIZZA"
                        ' Only the text NO, in any case, hides the package; any other value shows
                        ' it.
                        If objeccLingua.Text = "NO" Then
                            ShowSoftware = False
                        Else
                            ShowSoftware = True
                        End If
                End Select
            End If
        Next

    End Sub
    Public Function GetReleaseCorrente(ByVal RegistryName As String) As String
        Dim path As String = ""
        Dim Def As String = ""
        ' Registry.GetValue gives Nothing for a missing key, which VB compares as equal to an
        ' empty string, so the Wow6432Node location is tried next.
        path = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\ZENBETO\" & RegistryName, "path", Def)
        If path = "" Then
            path = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Wow6432Node\Zenbeto\" & RegistryName, "path", Def)
        End If
        If path = "" Then
            Return ""
        Else
            Dim result As String = ""

            Try
                ' Returns the first line of VERSION.DAT in the folder built from the registry
                ' path; an empty or missing file or any read error gives an empty string.
                Using Inputfile As New System.IO.StreamReader(clsSharedUtilities.FIlePath(path) & "VERSION.DAT")
                    Do While Inputfile.Peek <> -1
                        result = Inputfile.ReadLine()
                        Inputfile.Close()
                        Return result
                    Loop
                End Using
            Catch ex As Exception
            End Try

            Return result
        End If
    End Function
    ''' <summary>
    ''' Walks VersionList once to find both the entry equal to the installed release, where the last
    ''' match wins, and the highest version whose language is current or blank.
    ''' </summary>
    Function GetSoftwareState(ByVal oby As clsSoftware) As EnumSoftwareState
        Dim Release As String = ""
        Dim Ris As String = ""

        vObyVersioneCorrente = Nothing
        vObyVersioneDisponibile = Nothing

        Release = GetReleaseCorrente(oby.RegistryName)
        VersioneAttuale = Release
        Dim objetto As clsVersion

        Dim objVersioneApp As clsVersion = Nothing
        For Each objetto In oby.VersionList
            If objetto.Version = Release Then
                Ris = objetto.Version
                vObyVersioneCorrente = objetto
            End If
            If objetto.Language = LinguaCorrente Or (objetto.Language & "").Trim() = "" Then
                If objVersioneApp Is Nothing Then
                    objVersioneApp = objetto
                Else
                    If clsSharedUtilities.VersionToString(objetto.Version) > clsSharedUtilities.VersionToString(objVersioneApp.Version) Then
                        objVersioneApp = objetto
                    End If
                End If
            End If
        Next
        vObyVersioneDisponibile = objVersioneApp

        ' An empty release means not installed even when versions are offered;
        ' vObyVersioneDisponibile is still set above for display.
        If Release = "" Then
            Return EnumSoftwareState.NonInstallato
        End If

        If objVersioneApp Is Nothing Then
            Return EnumSoftwareState.NonInstallato
        Else
            ' Any difference counts as out of date, including an installed release newer than
            ' every offered one. Example: installed 2.0 with 1.9 and 2.1 offered gives
            ' NonAggiornato; with only 2.0 offered it gives Aggiornato.
            If objVersioneApp.Version = Release Then
                Return EnumSoftwareState.Aggiornato
            Else
                Return EnumSoftwareState.NonAggiornato
            End If
        End If

    End Function
    ''' <summary>
    ''' Returns the first DOWNLOAD image for the current or a blank language at once; otherwise the
    ''' last generic Logo, or Nothing.
    ''' </summary>
    Function GetSoftwareDownloadImage(ByVal oby As clsSoftware) As Bitmap
        Dim obyLogo As clsImage
        Dim LogoInst As Bitmap = Nothing

        For Each obyLogo In oby.ImageList
            If obyLogo.Language = LinguaCorrente Or (obyLogo.Language & "") = "" Then
                If obyLogo.IdLogo = "DOWNLOAD" Then
                    Return obyLogo.Logo
                ElseIf obyLogo.IdLogo = "Logo" Then
                    LogoInst = obyLogo.Logo
                End If
            End If
        Next
        If LogoInst IsNot Nothing Then
            Return LogoInst
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads SoftwareState, so it must follow GetSoftwareState. The first LogoAgg for an
    ''' out-of-date package or LogoInst for a missing one is returned at once; else the last Logo,
    ''' else Nothing. For an up-to-date package only Logo applies.
    ''' </summary>
    Function GetSoftwareImage(ByVal oby As clsSoftware) As Bitmap
        Dim obyLogo As clsImage
        Dim LogoInst As Bitmap = Nothing

        For Each obyLogo In oby.ImageList
            If obyLogo.Language = LinguaCorrente Or (obyLogo.Language & "") = "" Then

                If obyLogo.IdLogo = "LogoAgg" And SoftwareState = clsSoftwareData.EnumSoftwareState.NonAggiornato Then
                    Return obyLogo.Logo
                ElseIf obyLogo.IdLogo = "LogoInst" And SoftwareState = clsSoftwareData.EnumSoftwareState.NonInstallato Then
                    Return obyLogo.Logo
                ElseIf obyLogo.IdLogo = "Logo" Then
                    LogoInst = obyLogo.Logo
                End If
            End If

        Next
        If LogoInst IsNot Nothing Then
            Return LogoInst
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Ignores language. The first ColorList entry that is BoxInst or BoxAgg matching the state, or
    ''' BoxErr while errors exist, wins, so list order decides between a state colour and the error
    ''' colour; otherwise the last Box, else Transparent.
    ''' </summary>
    Function GetBoxColor(ByVal oby As clsSoftware) As Drawing.Color
        Dim obyColore As clsColor
        Dim Ris As Drawing.Color = Drawing.Color.Transparent

        For Each obyColore In oby.ColorList

            If obyColore.Id = "BoxInst" And SoftwareState = clsSoftwareData.EnumSoftwareState.NonInstallato Then
                Return obyColore.PropertyColor
            ElseIf obyColore.Id = "BoxAgg" And SoftwareState = clsSoftwareData.EnumSoftwareState.NonAggiornato Then
                Return obyColore.PropertyColor
            ElseIf obyColore.Id = "Box" Then
                Ris = obyColore.PropertyColor
            ElseIf obyColore.Id = "BoxErr" And SoftwareError() Then
                Return obyColore.PropertyColor
            End If
        Next
        Return Ris
    End Function

    ''' <summary>
    ''' BackGroundErr takes priority whenever errors exist, wherever it sits in ColorList, since it
    ''' is the only branch returning inside the loop. Otherwise the last matching state colour,
    ''' flagged by set1, beats the last plain BackGround; with neither, Transparent.
    ''' </summary>
    Private Function GetBackGroundColor(ByVal oby As clsSoftware) As Drawing.Color

        Dim obyColore As clsColor
        Dim Ris As Drawing.Color = Color.Transparent
        Dim RisBg As Drawing.Color = Color.Transparent
        Dim set1 As Boolean = False

        For Each obyColore In oby.ColorList
            If obyColore.Id = "BackGroundAgg" And SoftwareState = clsSoftwareData.EnumSoftwareState.NonAggiornato Then
                Ris = obyColore.PropertyColor
                set1 = True
            End If

            If obyColore.Id = "BackGroundInst" And SoftwareState = clsSoftwareData.EnumSoftwareState.NonInstallato Then
                Ris = obyColore.PropertyColor
                set1 = True
            End If

            If obyColore.Id = "BackGround" Then
                RisBg = obyColore.PropertyColor
            End If
            If obyColore.Id = "BackGroundErr" And SoftwareError() Then
                Return obyColore.PropertyColor
            End If
        Next

        If set1 Then
            Return Ris
        Else
            Return RisBg
        End If


    End Function
    Function SoftwareError() As Boolean
        If ErrorList.Count = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

End Class
Public Class SoftwareDataComparer
    Implements IComparer(Of clsSoftwareData)
    ''' <summary>
    ''' Orders by Order ascending; equal values compare as 0.
    ''' </summary>
    Public Function Compare(ByVal x As clsSoftwareData, ByVal y As clsSoftwareData) As Integer Implements IComparer(Of clsSoftwareData).Compare
        If x.Order > y.Order Then
            Return 1
        ElseIf x.Order < y.Order Then
            Return -1
        Else
            Return 0
        End If
    End Function
End Class
