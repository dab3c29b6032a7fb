' A bottom bar user control that lays out a status button (UsrCtlStato1) and a download control,
' and that is driven by command messages. FormLoad is skipped in design mode. Otherwise it locks
' the layout, applies padding, registers the control as an observer on
' ClsCoreData.ApplicationListner and draws the initial status. HandleEvent dispatches on each
' message's ActionType. Status refreshes map ClsCoreData.Status onto a button state, status
' messages set the button through BeginInvoke, and download requests show the download control,
' run the download, hide the control and copy the outcome back into the request object. The
' registration is removed when the control is disposed.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.TableLayout
Imports System
Imports System.Windows.Forms
Imports BELLATRO.ClsCoreData

Public Class UsrCtrlBotBar
    Implements IObserver

    Dim DimensioneBottoni As Size = New Size(120, 0)
    Dim ButtonSvgSize As Size = New Size(32, 32)
    Dim DimensioneStato As Size = New Size(250, 0)

    ''' <summary>Inizializza componenti</summary> 
    Public Sub New()
        InitializeComponent()
        FormLoad()
    End Sub

    Public Sub FormLoad()

        'SE SIAMO IN DESIGNER NON ESEGUO IL FORMLOAD
        If ClsApplicationProcedure.CheckDesignMode Then Exit Sub


        'DISABILTIO LA CUSTOMIZZAIONE DEL LAYOUT E NASCONDO I GROUP CON IL BORDO NON VISIBILE
        LayoutControl1.AllowCustomization = False
        ClsApplicationProcedure.DisappearLayoutGroup(LayoutControlGroup1)

        'DIMENSIONE BOTTONE SALI E SCENDI
        SetContent()

        'AGGIUNGO IL FORM ALL'ELENCO DEGLI OMBER DI UNA NOTIFICA
        ClsCoreData.ApplicationListner.AddListner(Me)

        'SET STATO
        SetStatus()

    End Sub

    ''' <summary>
    ''' This also runs on UpdateContent messages. Its only effect is to reapply the padding of the
    ''' status item inside the layout.
    ''' </summary>
    Public Sub SetContent()
        '200 apre e chiude stato
        LayoutControl1.GetItemByControl(UsrCtlStato1).Padding = New DevExpress.XtraLayout.Utils.Padding(8, 0, 8, 0)

    End Sub

    ''' <summary>
    ''' Objects that are not clsCommandMsg, and ActionTypes without a case here, are silently
    ''' ignored.
    ''' </summary>
    Public Sub HandleEvent(ByVal EventToHandle As Object) Implements IObserver.HandleEvent
        If TypeOf EventToHandle Is clsCommandMsg Then
            Dim CommandMsg As clsCommandMsg = DirectCast(EventToHandle, clsCommandMsg)
            Select Case CommandMsg.ActionType
                Case clsCommandMsg.EnumCommandMsg.Update_status
                    SetStatus()
                Case clsCommandMsg.EnumCommandMsg.Status_Message
                    ' If the control's handle does not exist yet, the status message is dropped.
                    ' BeginInvoke queues the update on the thread that owns the handle, and the
                    ' lambda reads ActionInfo when the queued call runs. ActionInfo must convert
                    ' to Integer, for example an EnumStatoBottone value.
                    If Me.IsHandleCreated Then
                        Me.BeginInvoke(Sub() UsrCtlStato1.SetStato(CInt(CommandMsg.ActionInfo)))
                        Application.DoEvents()
                    End If
                Case clsCommandMsg.EnumCommandMsg.SetSoftwarePicture
                    ' DirectCast throws InvalidCastException if ActionInfo is not a
                    ' ClsAppSoftware. The same applies to DownloadData on the next case.
                    UsrCtrlDownload1.SetPicture(DirectCast(CommandMsg.ActionInfo, ClsAppSoftware))
                Case clsCommandMsg.EnumCommandMsg.DownloadVersion
                    DownloadVersion(DirectCast(CommandMsg.ActionInfo, ClsAppManager.DownloadData))
                Case clsCommandMsg.EnumCommandMsg.UpdateContent
                    SetContent()
            End Select
        End If
    End Sub

    ''' <summary>Evento che sentenzia la chiusura della form, in questo caso tolgo dall'ascolto questa form</summary>
    Private Sub UsrCtrlBotBar_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        'TOLGO IL FORM DESCRIZIONE DALL'ELENCO DEGLI OMBER DI UNA NOTIFICA
        ClsCoreData.ApplicationListner.RemoveListner(Me)
    End Sub

    ''' <summary>Faccio l'update dello stato di connessione</summary>
    Public Sub SetStatus()

        ' The visibility change is wrapped in BeginUpdate and EndUpdate so the layout is
        ' recalculated once. BestFit then resizes the items to their content.
        LayoutControl1.BeginUpdate()

        '200 AGGIORNO LO STATO DEL CONTORLLO
        Select Case ClsCoreData.Status
            ' Every branch chooses a button state and keeps the download control hidden.
            ' OnlyInCustomization means shown only in customization mode, which FormLoad disables.
            Case ClsCoreData.EnumStatus.ConnessoEAggiornato
                UsrCtlStato1.SetStato(UsrCtlStato.EnumStatoBottone.ProntoEConnesso)
                LayoutControl1.GetItemByControl(UsrCtrlDownload1).Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.OnlyInCustomization
            Case ClsCoreData.EnumStatus.NonConnesso
                UsrCtlStato1.SetStato(UsrCtlStato.EnumStatoBottone.ErroreDiConnessione)
                LayoutControl1.GetItemByControl(UsrCtrlDownload1).Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.OnlyInCustomization
            Case ClsCoreData.EnumStatus.ErroreInstallazione
                UsrCtlStato1.SetStato(UsrCtlStato.EnumStatoBottone.ErroreDiInstallazione)
                LayoutControl1.GetItemByControl(UsrCtrlDownload1).Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.OnlyInCustomization
            Case ClsCoreData.EnumStatus.ConnessoConAggiornamenti
                UsrCtlStato1.SetStato(UsrCtlStato.EnumStatoBottone.Aggiorna)
                LayoutControl1.GetItemByControl(UsrCtrlDownload1).Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.OnlyInCustomization
            Case ClsCoreData.EnumStatus.ServizioNonAvviato
                UsrCtlStato1.SetStato(UsrCtlStato.EnumStatoBottone.RiavviaServizio)
                LayoutControl1.GetItemByControl(UsrCtrlDownload1).Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.OnlyInCustomization
            ' This branch does not set the button directly. It passes a Status_Message carrying
            ' DownloadInCorso to ExcuteAction. When that message reaches this control, HandleEvent
            ' applies it through BeginInvoke.
            Case ClsCoreData.EnumStatus.AggiornamentoInCorso
                Call ClsApplicationProcedure.ExcuteAction(clsCommandMsg.EnumCommandMsg.Status_Message, UsrCtlStato.EnumStatoBottone.DownloadInCorso)
                LayoutControl1.GetItemByControl(UsrCtrlDownload1).Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.OnlyInCustomization
            ' Any status not listed above shows Aggiorna, the same as ConnessoConAggiornamenti.
            Case Else
                UsrCtlStato1.SetStato(UsrCtlStato.EnumStatoBottone.Aggiorna)
                LayoutControl1.GetItemByControl(UsrCtrlDownload1).Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.OnlyInCustomization
        End Select

        LayoutControl1.EndUpdate()
        LayoutControl1.BestFit()

    End Sub

    ''' <summary>
    ''' The download control is visible only while StartDownload runs. StartDownload receives the
    ''' software, the versions to fetch and the cancel button from the main form's top bar.
    ''' </summary>
    Private Sub DownloadVersion(data As ClsAppManager.DownloadData)

        '200 MOSTRO IL BOTTONE DI DOWNLOAD E AGGIORNO LO STATO /  
        LayoutControl1.BeginUpdate()
        LayoutControl1.GetItemByControl(UsrCtrlDownload1).Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        LayoutControl1.EndUpdate()

        'SCARICA LA VERSIONE LATEST
        UsrCtrlDownload1.StartDownload(data.Software, data.VersioniDaScaricare, FrmMain.UsrCtrlTopBar1.BtnAnnullaAggiornamenti)

        '200 NASCONDO IL BOTTONE DI DOWNLOAD E AGGIORNO LO STATO
        LayoutControl1.BeginUpdate()
        LayoutControl1.GetItemByControl(UsrCtrlDownload1).Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.OnlyInCustomization
        LayoutControl1.EndUpdate()

        'RIPORTO LO STATO DEL DOWNLOADER
        data.DownloadInterrupted = UsrCtrlDownload1.DownloadInterrupted
        data.DownloadException = UsrCtrlDownload1.DownloadException

    End Sub

End Class
