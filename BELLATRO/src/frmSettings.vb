' Edits the shared application settings through a binding source and lets the user download every
' available software update into a chosen folder. The controls are bound to
' ApplicationFunction.ApplicationSetting, and EndEdit flushes pending control edits into it before
' its values are read. The two update-mode options write their ValueChecked value into UpdateMode,
' and ImpostaAltezza sizes the window from that mode and from whether a download is running.
' Closing checks the alternate folder for the second mode, then writes the settings to
' SETTINGS.XML in the common data directory.
Option Compare Text
Imports System.Windows.Forms
Imports BellaTroShared
Public Class frmSettings

    Public Sub New()
        InitializeComponent()
        ' After the binding, CurrentChanged sets the two option buttons from the stored
        ' UpdateMode.
        ClsApplicationSettingsBindingSource.DataSource = ApplicationFunction.ApplicationSetting
    End Sub

    Private Sub frmSettings_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        ' Commits any value still being edited in a bound control, so the check and the
        ' serialization below see it.
        ClsApplicationSettingsBindingSource.EndEdit()

        If ApplicationFunction.ApplicationSetting.UpdateMode = BtnOptionUpdate2.Properties.ValueChecked Then
            ' Under Option Compare Text with Trim, a path made only of spaces counts as empty. The
            ' close is then cancelled and the first option is checked, and its CheckedChanged
            ' handler writes that mode back to the settings.
            If ApplicationFunction.ApplicationSetting.AlternatePatchDir.Trim = "" Then
                MessageBox.Show(ApplicationFunction.GetText("Percorso Aggiornamenti vuoto"), ApplicationFunction.GetText("BELLATRO"), MessageBoxButtons.OK)
                BtnOptionUpdate1.CheckState = CheckState.Checked
                e.Cancel = True
                Exit Sub
            End If
        End If

        ' The settings are written only when the close was not cancelled above.
        If ApplicationFunction.SerializeData(ApplicationFunction.ApplicationCommonDataDir & "SETTINGS.XML", ApplicationFunction.ApplicationSetting) Then
        End If

    End Sub

    Private Sub cmdOpenDirDialog_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOpenDirDialog.Click
        ' Seeds the dialog with the current text so the browser opens at the folder already
        ' entered.
        FolderBrowserDialog1.SelectedPath = TxtAlternatePatchDir.Text
        If FolderBrowserDialog1.ShowDialog(Me) = DialogResult.OK Then
            TxtAlternatePatchDir.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Merges the version lists of several software entries into one sorted dictionary. With
    ''' GetAllUpdates False, only selected entries in the NonAggiornato state contribute; with True,
    ''' every entry does and the flag is passed on. Add throws if two entries return the same key.
    ''' </summary>
    Public Shared Function GetVersionListToUpdate(ByVal GetAllUpdates As Boolean) As SortedDictionary(Of String, clsVersion)
        Dim SortedListFiltered As New SortedDictionary(Of String, clsVersion)

        For Each SoftwareData As clsSoftwareData In ApplicationFunction.SoftwareDataList
            If (SoftwareData.SoftwareState = clsSoftwareData.EnumSoftwareState.NonAggiornato And SoftwareData.Selected) Or GetAllUpdates Then

                Dim SortedVersion As SortedDictionary(Of String, clsVersion) = ApplicationFunction.GetVersionToUpdate(SoftwareData, GetAllUpdates)

                For Each sKey As String In SortedVersion.Keys
                    SortedListFiltered.Add(sKey, SortedVersion(sKey))
                Next

            End If
        Next

        Return SortedListFiltered
    End Function
    Private Sub BtnLoadUpdate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnLoadUpdate.Click
        ClsApplicationSettingsBindingSource.EndEdit()

        ' An empty download folder stops the handler before any file is copied.
        If TxtDownloadPatchDir.Text.Trim = "" Then
            MessageBox.Show(ApplicationFunction.GetText("Percorso Download vuoto"), ApplicationFunction.GetText("BELLATRO"), MessageBoxButtons.OK)
            Exit Sub
        End If
        Try

            Dim sKey As String
            Dim SortedVersionFiltered As New SortedDictionary(Of String, clsVersion)
            Dim SortedVersion As SortedDictionary(Of String, clsVersion)


            ' The third argument overwrites any earlier copy of the configuration file in the
            ' download folder.
            FileIO.FileSystem.CopyFile( _
                                ApplicationFunction.ApplicationCommonDataDir & ClsBellaTro.ConfigurationFile, _
                                clsSharedUtilities.FIlePath(ApplicationFunction.ApplicationSetting.DownloadPatchDir) & ClsBellaTro.ConfigurationFile, _
                                 True)

            For Each SoftwareData As clsSoftwareData In ApplicationFunction.SoftwareDataList


                SortedVersion = ApplicationFunction.GetVersionToUpdate(SoftwareData, True)

                ' The dictionary is cleared for each software entry, so each download call
                ' receives only that entry's versions.
                SortedVersionFiltered.Clear()
                For Each sKey In SortedVersion.Keys
                    SortedVersionFiltered.Add(sKey, SortedVersion(sKey))
                Next
                If SortedVersionFiltered.Count > 0 Then
                    EnableControl(False)
                    ' EnableControl(False) disables the inputs and enlarges the form, and DoEvents
                    ' lets it repaint before the download call runs.
                    Application.DoEvents()

                    UsrctlDownload1.DownloadDestination = clsSharedUtilities.FIlePath(ApplicationFunction.ApplicationSetting.DownloadPatchDir)
                    UsrctlDownload1.UrlSource = ApplicationFunction.ApplicationSetting.DownloadUrl

                    ApplicationFunction.DownloadSoftwareUpdate(SortedVersionFiltered, UsrctlDownload1, True)

                    Application.DoEvents()
                    EnableControl(True)
                End If
            Next


        Catch ex As Exception
            ' An exception from any entry ends the loop, so later entries are not downloaded.
            ApplicationFunction.ShowError(ex)
        End Try


    End Sub

    ''' <summary>
    ''' During a download the client height reaches the bottom of the download control plus a
    ''' 10-pixel margin, e.g. Top 200 and Height 80 give 290. Otherwise, the first mode cuts the
    ''' form at PanelControl2, hiding it and what lies below. The second mode cuts it at the
    ''' download control, so the panels above stay visible.
    ''' </summary>
    Public Sub ImpostaAltezza(ByVal Downloading As Boolean)
        If Downloading Then
            UsrctlDownload1.Visible = True
            Me.ClientSize = New Size(Me.ClientSize.Width, UsrctlDownload1.Top + UsrctlDownload1.Height + 10)
        Else
            If ApplicationFunction.ApplicationSetting.UpdateMode = BtnOptionUpdate1.Properties.ValueChecked Then
                Me.ClientSize = New Size(Me.ClientSize.Width, PanelControl2.Top)
            Else
                Me.ClientSize = New Size(Me.ClientSize.Width, UsrctlDownload1.Top)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Toggles all inputs together, shows the download control only while they are disabled, and
    ''' then resizes for the matching state.
    ''' </summary>
    Public Sub EnableControl(ByVal Enabled As Boolean)
        BtnLoadUpdate.Enabled = Enabled
        PanelControl1.Enabled = Enabled
        PanelControl2.Enabled = Enabled
        PanelControl3.Enabled = Enabled
        PanelControl4.Enabled = Enabled
        cmdOpenDirDialog.Enabled = Enabled
        cmdOpenDirDialog_2.Enabled = Enabled
        ChkVisualizzaInstallati.Enabled = Enabled

        If Enabled Then
            UsrctlDownload1.Visible = False
        Else
            UsrctlDownload1.Visible = True
        End If

        ImpostaAltezza(Not Enabled)
    End Sub

    Private Sub frmSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Hides the download control and sizes the form for the current mode before captions are
        ' set.
        EnableControl(True)
        loadcaption()
    End Sub
    ''' <summary>
    ''' Each caption is looked up through GetText, using the text shown here as the key.
    ''' </summary>
    Private Sub loadcaption()
        Me.Text = ApplicationFunction.GetText("BELLATRO Settings")
        BtnOptionUpdate1.Text = ApplicationFunction.GetText("Scarica e Aggiorna")
        BtnOptionUpdate2.Text = ApplicationFunction.GetText("Scarica nella cartella")
        LblDownloadPatchDir.Text = ApplicationFunction.GetText("Cartella aggiornamenti")
        LblDownloadAlternateDir.Text = ApplicationFunction.GetText("Cartella aggiornamenti alternativa")
        BtnLoadUpdate.Text = ApplicationFunction.GetText("Scarica aggiornamenti")
        BtnOk.Text = ApplicationFunction.GetText("OK")
        ChkVisualizzaInstallati.Text = ApplicationFunction.GetText("Visualizza solo Software installati")
    End Sub


    Private Sub cmdOpenDirDialog_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenDirDialog_2.Click
        FolderBrowserDialog1.SelectedPath = TxtDownloadPatchDir.Text
        If FolderBrowserDialog1.ShowDialog(Me) = DialogResult.OK Then
            TxtDownloadPatchDir.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub BtnOptionUpdate1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOptionUpdate1.CheckedChanged
        ' Checking the first option stores its mode and disables PanelControl4, and unchecking
        ' re-enables the panel. The form is resized in both cases.
        If sender.Checked = True Then
            ApplicationFunction.ApplicationSetting.UpdateMode = sender.Properties.ValueChecked
            PanelControl4.Enabled = False
        Else
            PanelControl4.Enabled = True
        End If
        ImpostaAltezza(False)
    End Sub

    Private Sub BtnOptionUpdate2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOptionUpdate2.CheckedChanged
        ' Only the checked state writes the mode, because the button being unchecked runs its own
        ' handler.
        If sender.Checked = True Then
            ApplicationFunction.ApplicationSetting.UpdateMode = sender.Properties.ValueChecked
        End If
        ImpostaAltezza(False)
    End Sub

    Private Sub ClsApplicationSettingsBindingSource_CurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClsApplicationSettingsBindingSource.CurrentChanged
        ' Setting Checked here fires the CheckedChanged handlers, which write the same UpdateMode
        ' back.
        BtnOptionUpdate1.Checked = (ApplicationFunction.ApplicationSetting.UpdateMode = BtnOptionUpdate1.Properties.ValueChecked)
        BtnOptionUpdate2.Checked = (ApplicationFunction.ApplicationSetting.UpdateMode = BtnOptionUpdate2.Properties.ValueChecked)
    End Sub

    Private Sub BtnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnOk.Click
        ' Closing runs FormClosing, where the folder check and the save take place.
        Me.Close()
    End Sub
End Class
