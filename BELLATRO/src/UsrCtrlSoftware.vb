' Shows one software entry as a card: image, title, description, installed and latest version,
' three link buttons, an update checkbox and one action button whose icon depends on the entry's
' state. The constructor stores the entry and then runs FormLoad, which reads the entry's flags
' once to set visibility, cursor and the action icon. Clicks on the buttons or the image send an
' analytics request and then open a URL or path through ShowSite, except the update action, which
' is passed to ExcuteAction. The click handlers catch exceptions and do nothing with them.
Option Compare Text
Imports BellaTroShared
Imports BELLATRO.clsCommandMsg

Public Class UsrCtrlSoftware

    ''' <summary>
    ''' FormLoad and every handler read this without a null check, so it must be set before FormLoad
    ''' runs.
    ''' </summary>
    Public Property Software As ClsAppSoftware = Nothing
    Public Sub New(Software As ClsAppSoftware)
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' Assigned before FormLoad because FormLoad reads the entry's fields and flags.
        Me.Software = Software
        FormLoad()
    End Sub
    Public Sub FormLoad()
        ' Returns in the designer before any control or the entry is touched.
        If ClsApplicationProcedure.CheckDesignMode Then Return

        LayoutControl1.AllowCustomization = False
        ' Layout changes are batched from here until EndUpdate at the end of this method.
        LayoutControl1.BeginUpdate()
        Dim ButtonSize As New System.Drawing.Size(70, 58)
        ' Size for the action button: 140 wide and 58 - 8 = 50 high, applied after the action
        ' branches below.
        Dim SizeTitle As New System.Drawing.Size(140, ButtonSize.Height - 8)

        SoftwareImage.Image = Software.ImagePicture
        SoftwareTitle.Text = Software.Titolo
        SoftwareDescription.Text = Software.Descrizione

        ' When the latest version is empty, all four version labels are blanked, so the installed
        ' version is hidden too.
        If Software.UltimaVersione <> "" Then
            SoftwareActualVersionLabel.Text = ClsApplicationProcedure.Traduzione("UsrCtrlSoftware.SoftwareActualVersionLabel.Text")
            SoftwareLastVersionLabel.Text = ClsApplicationProcedure.Traduzione("UsrCtrlSoftware.SoftwareLastVersionLabel.Text")
            SoftwareActualVersionValue.Text = Software.VersioneInstallata
            SoftwareLastVersionValue.Text = Software.UltimaVersione()


        Else
            SoftwareActualVersionLabel.Text = ""
            SoftwareLastVersionLabel.Text = ""
            SoftwareActualVersionValue.Text = ""
            SoftwareLastVersionValue.Text = ""

        End If

        Dim srcImgSize20 As New System.Drawing.Size(20, 20)

        ' Each button gets a normal image, an image whose key ends in "_S", a translated caption
        ' looked up from the control's own caption, and a light gray colour.
        BtnSoftwareDettagli.SetControl(ClsApplicationProcedure.GetSvgImage("SOFTWARE_DETTAGLI"), ClsApplicationProcedure.GetSvgImage("SOFTWARE_DETTAGLI_S"), ClsApplicationProcedure.Traduzione(ClsApplicationProcedure.GetControlText(Me, BtnSoftwareDettagli, "Caption")), Color.LightGray)
        BtnSoftwareManuale.SetControl(ClsApplicationProcedure.GetSvgImage("SOFTWARE_MANUALE"), ClsApplicationProcedure.GetSvgImage("SOFTWARE_MANUALE_S"), ClsApplicationProcedure.Traduzione(ClsApplicationProcedure.GetControlText(Me, BtnSoftwareManuale, "Caption")), Color.LightGray)
        BtnSoftwareVideocorso.SetControl(ClsApplicationProcedure.GetSvgImage("SOFTWARE_VIDEOCORSO"), ClsApplicationProcedure.GetSvgImage("SOFTWARE_VIDEOCORSO_S"), ClsApplicationProcedure.Traduzione(ClsApplicationProcedure.GetControlText(Me, BtnSoftwareVideocorso, "Caption")), Color.LightGray)

        ClsApplicationProcedure.SetLayoutSize(LayoutControl1, BtnSoftwareDettagli, ButtonSize)
        ClsApplicationProcedure.SetLayoutSize(LayoutControl1, BtnSoftwareManuale, ButtonSize)
        ClsApplicationProcedure.SetLayoutSize(LayoutControl1, BtnSoftwareVideocorso, ButtonSize)

        ' The checkbox shows only the on/off images at 20x20, with no caption and no focus.
        CheckEdit1.Properties.AllowFocused = False
        CheckEdit1.Properties.Caption = ""
        CheckEdit1.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Style14
        CheckEdit1.Properties.ImageOptions.SvgImageSize = srcImgSize20
        CheckEdit1.Properties.ImageOptions.SvgImageChecked = ClsApplicationProcedure.GetSvgImage("CHECKSTATE_ON")
        CheckEdit1.Properties.ImageOptions.SvgImageUnchecked = ClsApplicationProcedure.GetSvgImage("CHECKSTATE_OFF")

        ' The update checkbox is shown only while an update is pending.
        If Software.DaAggiornare Then
            LayoutControl1.GetItemByControl(CheckEdit1).Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        Else
            LayoutControl1.GetItemByControl(CheckEdit1).Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        End If
        ' Two-way binding with formatting enabled; OnPropertyChanged writes the check state into
        ' SelezionatoPerAggiornamento as soon as it changes, not when focus leaves.
        CheckEdit1.DataBindings.Add("EditValue", Software, "SelezionatoPerAggiornamento", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged)

        ' Each link button is shown or hidden by its own flag on the entry.
        If Software.SitoVisibile Then
            LayoutControl1.GetItemByControl(BtnSoftwareDettagli).Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        Else
            LayoutControl1.GetItemByControl(BtnSoftwareDettagli).Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        End If
        If Software.ManualeVisibile Then
            LayoutControl1.GetItemByControl(BtnSoftwareManuale).Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        Else
            LayoutControl1.GetItemByControl(BtnSoftwareManuale).Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        End If
        If Software.VideoCorsoVisibile Then
            LayoutControl1.GetItemByControl(BtnSoftwareVideocorso).Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        Else
            LayoutControl1.GetItemByControl(BtnSoftwareVideocorso).Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        End If

        SoftwareImage.Cursor = Cursors.Arrow
        ' The action item starts visible and is hidden only in the two fallback branches below.
        LayoutControl1.GetItemByControl(SoftwareAzione).Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        ' Priority is install, then update, then launch. For example, an entry flagged both
        ' DaInstallare and DaAggiornare gets the download icon and an arrow cursor. A hand cursor
        ' marks the image as clickable.
        If Software.DaInstallare Then
            SoftwareAzione.ImageType = BELLATRO.UsrCtllargeButton.EnumImageType.Scarica
        Else
            If Software.DaAggiornare Then
                SoftwareAzione.ImageType = BELLATRO.UsrCtllargeButton.EnumImageType.Aggiorna
                SoftwareImage.Cursor = Cursors.Hand
            Else
                If Software.DaAvviare = True Then
                    ' Only the two known app types get a launch icon; any other type hides the
                    ' action.
                    Select Case Software.IdTipoSoftware
                        Case BELLATRO.ClsAppSoftware.enumTipoApp.gwInstaller
                            SoftwareAzione.ImageType = BELLATRO.UsrCtllargeButton.EnumImageType.Avvia
                            SoftwareImage.Cursor = Cursors.Hand
                        Case BELLATRO.ClsAppSoftware.enumTipoApp.gwService
                            SoftwareAzione.ImageType = BELLATRO.UsrCtllargeButton.EnumImageType.AvviaWeb
                            SoftwareImage.Cursor = Cursors.Hand
                        Case Else
                            SoftwareAzione.ImageType = BELLATRO.UsrCtllargeButton.EnumImageType.Nessuna
                            SoftwareImage.Cursor = Cursors.Default
                            LayoutControl1.GetItemByControl(SoftwareAzione).Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                    End Select
                Else
                    SoftwareAzione.ImageType = BELLATRO.UsrCtllargeButton.EnumImageType.Nessuna
                    SoftwareImage.Cursor = Cursors.Default
                    LayoutControl1.GetItemByControl(SoftwareAzione).Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                End If
            End If
        End If
        ClsApplicationProcedure.SetLayoutSize(LayoutControl1, SoftwareAzione, SizeTitle)
        LayoutControl1.EndUpdate()
    End Sub

    ''' <summary>
    ''' Process.Start opens the string through the shell, so it can be a web address or a local
    ''' path. Its errors are shown to the user here, so the callers' own Try blocks catch only other
    ''' failures.
    ''' </summary>
    Public Sub ShowSite(Url As String)
        Try
            System.Diagnostics.Process.Start(Url)

        Catch ex As Exception
            ClsApplicationProcedure.ShowError(ex)
        End Try
    End Sub

    Private Sub SoftwareDettagli_Click(sender As Object, e As EventArgs) Handles BtnSoftwareDettagli.Click
        Try
            ' Analytics is sent before the page is opened, tagged with the name of the link kind.
            SendAnalytics("UrlSito")
            ShowSite(Software.UrlSito)
        Catch ex As Exception

        End Try
    End Sub


    Private Sub SoftwareManuale_Click(sender As Object, e As EventArgs) Handles BtnSoftwareManuale.Click
        Try
            SendAnalytics("UrlManuali")
            ShowSite(Software.UrlManuali)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub SoftwareVideocorso_Click(sender As Object, e As EventArgs) Handles BtnSoftwareVideocorso.Click
        Try
            SendAnalytics("UrlVideo")
            ShowSite(Software.UrlVideo)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub SoftwareAzione_Click(sender As Object, e As EventArgs) Handles SoftwareAzione.Click
        ' Dispatches on the icon chosen in FormLoad, so the action follows the entry's state at
        ' load time. Nessuna matches no case and does nothing.
        Select Case SoftwareAzione.ImageType
            Case BELLATRO.UsrCtllargeButton.EnumImageType.Aggiorna
                Try
                    ' The update goes through the shared command handler with this entry, and no
                    ' analytics is sent for it.
                    ClsApplicationProcedure.ExcuteAction(EnumCommandMsg.UpdateSoftware, Software)

                Catch ex As Exception

                End Try
            Case BELLATRO.UsrCtllargeButton.EnumImageType.Avvia, BELLATRO.UsrCtllargeButton.EnumImageType.AvviaWeb
                Try
                    ' An empty LaunchPath makes the click do nothing, and no analytics is sent.
                    If Not String.IsNullOrEmpty(Software.LaunchPath) Then
                        SendAnalytics("Avvia")
                        ShowSite(Software.LaunchPath)
                    End If
                Catch ex As Exception

                End Try

            Case BELLATRO.UsrCtllargeButton.EnumImageType.Scarica
                Try
                    ' An empty UrlDownload makes the click do nothing, and no analytics is sent.
                    If Not String.IsNullOrEmpty(Software.UrlDownload) Then
                        SendAnalytics("Scarica")
                        ShowSite(Software.UrlDownload)
                    End If
                Catch ex As Exception

                End Try
        End Select


    End Sub

    Private Sub SoftwareImage_Click(sender As Object, e As EventArgs) Handles SoftwareImage.Click
        Try

            ' Even when an update is pending, the image click launches LaunchPath rather than
            ' updating. Or evaluates both flags.
            If Software.DaAggiornare Or Software.DaAvviare Then
                If Not String.IsNullOrEmpty(Software.LaunchPath) Then
                    SendAnalytics("Avvia")
                    ShowSite(Software.LaunchPath)
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Builds the analytics address by filling the placeholders [usrid], [action] and [software] in
    ''' the configured template. It returns silently if the template or the action is empty.
    ''' String.Replace is case-sensitive, so the placeholders must appear in exactly this lowercase
    ''' form.
    ''' </summary>
    Public Sub SendAnalytics(Action As String)
        Dim Url As String = BELLATRO.ClsCoreData.URL_ANALYTICS
        If String.IsNullOrEmpty(Url) Then Return
        If String.IsNullOrEmpty(Action) Then Return
        Url = Url.Replace("[usrid]", BELLATRO.ClsCoreData.ApplicationSetting.UsrID)
        Url = Url.Replace("[action]", Action)
        Url = Url.Replace("[software]", Software.SoftwareName)


        ' A new downloader is created for each call, and its asynchronous result is never awaited.
        Dim DwnProgress As New ClsDownloader

        Try
            ' The Uri is built inside the Try, so a malformed address is dropped along with any
            ' download error.
            DwnProgress.DownloadDataAsync(New Uri(Url))

        Catch ex As Exception

        End Try


    End Sub



End Class
