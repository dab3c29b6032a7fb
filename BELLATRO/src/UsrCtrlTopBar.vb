' Top bar control whose buttons are shown or hidden according to the application status read from
' ClsCoreData.Status(), and which passes button clicks to ClsAppManager. At construction it builds
' its content, applies the status and registers itself with ClsCoreData.ApplicationListner. From
' then on it reacts through HandleEvent to command messages that refresh status or content, start
' a single-software update, or lock the bar during an update. The registration made at
' construction is removed when the control is disposed.
Option Compare Text
Imports DevExpress.Utils.Animation
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout.Utils
Imports BellaTroShared

Public Class UsrCtrlTopBar
	Implements IObserver

	Private DimensioneBottoni As New Size(80, 52)
	''' <summary>
	''' Used as the exact SVG size, minimum, maximum and layout-item maximum of the logo, so the
	''' logo always stays at 192x42.
	''' </summary>
	Private SizeLogo As New Size(192, 42)

	Sub New()
		' Chiamata richiesta da Progettazione Windows Form.
		InitializeComponent()


		' FormLoad runs from the constructor, so the listener is registered before the Load event
		' fires.
		FormLoad()
		' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
	End Sub

	Sub FormLoad()
		' In design mode it stops here, so the designer never registers a listener or reads
		' runtime status.
		If ClsApplicationProcedure.CheckDesignMode() Then Exit Sub
		LayoutControl1.AllowCustomization = False
		SetContent()
		SetStatus()
		' Paired with RemoveListner in the Disposed handler, so a disposed bar stops receiving
		' events.
		ClsCoreData.ApplicationListner.AddListner(Me)
		' The cancel button starts hidden. Only Start_Update shows it, and End_Update or an
		' InstallazioneInCorso status message hides it again.
		LayoutControl1.GetItemByControl(BtnAnnullaAggiornamenti).Visibility = LayoutVisibility.Never

	End Sub

	Private Sub UsrCtrlTopBar_Load(sender As Object, e As EventArgs) Handles Me.Load
		' SetStatus runs again on Load, so button visibility and the spacer width are applied
		' again with the Width the control has at that point.
		SetStatus()
	End Sub

	''' <summary>
	''' Each button gets a normal image and its "_S" variant plus a translated caption. Because
	''' UpdateContent calls this again, captions are re-read and re-translated.
	''' </summary>
	Sub SetContent()
		BtnImpostazioni.SetControl(ClsApplicationProcedure.GetSvgImage("BOTTONE_TOP_Settings"), ClsApplicationProcedure.GetSvgImage("BOTTONE_TOP_Settings_S"), ClsApplicationProcedure.Traduzione(ClsApplicationProcedure.GetControlText(Me, BtnImpostazioni, "Caption")), FrmMain.TextColorOnBar)
		BtnAggiornamenti.SetControl(ClsApplicationProcedure.GetSvgImage("BOTTONE_TOP_AGGIORNAMENTI"), ClsApplicationProcedure.GetSvgImage("BOTTONE_TOP_AGGIORNAMENTI_S"), ClsApplicationProcedure.Traduzione(ClsApplicationProcedure.GetControlText(Me, BtnAggiornamenti, "Caption")), FrmMain.TextColorOnBar)
		BtnAvviaAggiornamenti.SetControl(ClsApplicationProcedure.GetSvgImage("BOTTONE_TOP_AVVIAAGGIORNAMENTI"), ClsApplicationProcedure.GetSvgImage("BOTTONE_TOP_AVVIAAGGIORNAMENTI_S"), ClsApplicationProcedure.Traduzione(ClsApplicationProcedure.GetControlText(Me, BtnAvviaAggiornamenti, "Caption")), FrmMain.TextColorOnBar)
		BtnRiavviaServizio.SetControl(ClsApplicationProcedure.GetSvgImage("BOTTONE_TOP_RIAVVIA"), ClsApplicationProcedure.GetSvgImage("BOTTONE_TOP_RIAVVIA_S"), ClsApplicationProcedure.Traduzione(ClsApplicationProcedure.GetControlText(Me, BtnRiavviaServizio, "Caption")), FrmMain.TextColorOnBar)
		BtnInviaMail.SetControl(ClsApplicationProcedure.GetSvgImage("BOTTONE_TOP_MAIL"), ClsApplicationProcedure.GetSvgImage("BOTTONE_TOP_MAIL_S"), ClsApplicationProcedure.Traduzione(ClsApplicationProcedure.GetControlText(Me, BtnInviaMail, "Caption")), FrmMain.TextColorOnBar)
		BtnAnnullaAggiornamenti.SetControl(ClsApplicationProcedure.GetSvgImage("BOTTONE_BOT_ANNULLA"), ClsApplicationProcedure.GetSvgImage("BOTTONE_BOT_ANNULLA_S"), ClsApplicationProcedure.Traduzione(ClsApplicationProcedure.GetControlText(Me, BtnAnnullaAggiornamenti, "Caption")), FrmMain.TextColorOnBar)
		PictureLogoZenbeto.Margin = New System.Windows.Forms.Padding(0)
		PictureLogoZenbeto.SvgImageSize = SizeLogo
		PictureLogoZenbeto.MinimumSize = SizeLogo
		PictureLogoZenbeto.MaximumSize = SizeLogo
		PictureLogoZenbeto.SvgImage = ClsApplicationProcedure.GetSvgImage("LOGOGW")
		LayoutControl1.GetItemByControl(PictureLogoZenbeto).ControlMaxSize = SizeLogo
		LayoutControl1.GetItemByControl(PictureLogoZenbeto).Padding = New DevExpress.XtraLayout.Utils.Padding(8, 0, 8, 0)
	End Sub

	''' <summary>
	''' Each of the four buttons has its own set of statuses that shows it. For example,
	''' ConnessoConAggiornamenti shows only BtnAvviaAggiornamenti, ServizioNonAvviato shows only
	''' BtnRiavviaServizio, and NonConnesso shows only BtnAggiornamenti. BeginUpdate/EndUpdate apply
	''' all visibility changes as one layout pass.
	''' </summary>
	Sub SetStatus()
		' Visibilità in funzione dello stato
		LayoutControl1.BeginUpdate()
		Select Case ClsCoreData.Status()
			Case ClsCoreData.EnumStatus.NonConnesso,
				 ClsCoreData.EnumStatus.ErroreOTA,
				 ClsCoreData.EnumStatus.ErroreAggiornamentoBELLATRO,
				 ClsCoreData.EnumStatus.AggiornamentoSuccessivo
				LayoutControl1.GetItemByControl(BtnAggiornamenti).Visibility = LayoutVisibility.Always
			Case Else
				LayoutControl1.GetItemByControl(BtnAggiornamenti).Visibility = LayoutVisibility.Never
		End Select
		Select Case ClsCoreData.Status()

			Case ClsCoreData.EnumStatus.ConnessoConAggiornamenti
				LayoutControl1.GetItemByControl(BtnAvviaAggiornamenti).Visibility = LayoutVisibility.Always
			Case Else
				LayoutControl1.GetItemByControl(BtnAvviaAggiornamenti).Visibility = LayoutVisibility.Never
		End Select
		Select Case ClsCoreData.Status()

			Case ClsCoreData.EnumStatus.ServizioNonAvviato
				LayoutControl1.GetItemByControl(BtnRiavviaServizio).Visibility = LayoutVisibility.Always
			Case Else
				LayoutControl1.GetItemByControl(BtnRiavviaServizio).Visibility = LayoutVisibility.Never
		End Select
		Select Case ClsCoreData.Status()
			Case ClsCoreData.EnumStatus.ErroreInstallazione
				LayoutControl1.GetItemByControl(BtnInviaMail).Visibility = LayoutVisibility.Always
			Case Else
				LayoutControl1.GetItemByControl(BtnInviaMail).Visibility = LayoutVisibility.Never
		End Select
		LayoutControl1.EndUpdate()
		' The spacer width is set only after EndUpdate, from the control's current Width.
		EmptySpaceItem1.Width = Width

		LayoutControl1.Refresh()

	End Sub

	''' <summary>
	''' Anything that is not a clsCommandMsg is ignored. Start_Update and End_Update enable or
	''' disable the same five buttons and show or hide the cancel button, so one must follow the
	''' other. End_Update leaves visibility to the last SetStatus.
	''' </summary>
	Sub HandleEvent(EventToHandle As Object) Implements IObserver.HandleEvent
		If TypeOf EventToHandle Is clsCommandMsg Then
			Dim CMD As clsCommandMsg = CType(EventToHandle, clsCommandMsg)
			Select Case CMD.ActionType
				Case clsCommandMsg.EnumCommandMsg.Update_status
					SetStatus()
				Case clsCommandMsg.EnumCommandMsg.UpdateSoftware
					AggiornaSoftwareSingolo(CType(CMD.ActionInfo, ClsAppSoftware))
				Case clsCommandMsg.EnumCommandMsg.UpdateContent
					SetContent()
				Case clsCommandMsg.EnumCommandMsg.Start_Update
					BtnImpostazioni.Enabled = False
					BtnAggiornamenti.Enabled = False
					BtnAvviaAggiornamenti.Enabled = False
					BtnRiavviaServizio.Enabled = False
					BtnInviaMail.Enabled = False
					LayoutControl1.GetItemByControl(BtnAnnullaAggiornamenti).Visibility = LayoutVisibility.Always
				Case clsCommandMsg.EnumCommandMsg.End_Update
					LayoutControl1.GetItemByControl(BtnAnnullaAggiornamenti).Visibility = LayoutVisibility.Never
					BtnImpostazioni.Enabled = True
					BtnAggiornamenti.Enabled = True
					BtnAvviaAggiornamenti.Enabled = True
					BtnRiavviaServizio.Enabled = True
					BtnInviaMail.Enabled = True
				Case clsCommandMsg.EnumCommandMsg.Status_Message
					' Once installation is reported as in progress, cancelling is no longer
					' offered, but the other buttons stay disabled until End_Update.
					If CMD.ActionInfo = UsrCtlStato.EnumStatoBottone.InstallazioneInCorso Then
						LayoutControl1.GetItemByControl(BtnAnnullaAggiornamenti).Visibility = LayoutVisibility.Never
					End If

			End Select
		End If
	End Sub

	''' <summary>
	''' Refused with a translated error when not connected or when the service is not started.
	''' Otherwise the software is wrapped in a one-element list and takes the same AggiornaSoftware
	''' path as the multi-select button.
	''' </summary>
	Sub AggiornaSoftwareSingolo(Software As ClsAppSoftware)
		Select Case ClsCoreData.Status()
			Case ClsCoreData.EnumStatus.NonConnesso,
			 ClsCoreData.EnumStatus.ServizioNonAvviato
				ClsApplicationProcedure.ShowError(ClsApplicationProcedure.Traduzione("OPERAZIONE_NON_CONSENTITA"))
			Case Else
				ClsAppManager.AggiornaSoftware(New List(Of ClsAppSoftware) From {Software})
		End Select
	End Sub

	Private Sub UsrCtrlTopBar_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
		ClsCoreData.ApplicationListner.RemoveListner(Me)
	End Sub

	Private Sub BtnRiavviaServizio_Click(sender As Object, e As EventArgs) Handles BtnRiavviaServizio.Click
		ClsAppManager.RiavviaServizio()
	End Sub

	Private Sub BtnAggiornamenti_Click(sender As Object, e As EventArgs) Handles BtnAggiornamenti.Click
		' BeginInvoke queues the work to run after the click handler returns. The transition
		' captures FrmMain before the version check and animates to the result once EndTransition
		' is called.
		BeginInvoke(New Action(Sub()
							   Dim TM = New TransitionManager
							   TM.StartTransition(FrmMain)
							   ClsAppManager.CheckNewSincVersion()
							   TM.EndTransition()
						   End Sub))
	End Sub

	Private Sub BtnAvviaAggiornamenti_Click(sender As Object, e As EventArgs) Handles BtnAvviaAggiornamenti.Click
		Dim AppList = New List(Of ClsAppSoftware)
		' Only entries flagged both DaAggiornare and SelezionatoPerAggiornamento are taken. For
		' example, if three entries need updating and one is selected, AppList has one item.
		ClsCoreData.gc_software.Values.ToList.FindAll((Function(S As ClsAppSoftware) S.DaAggiornare And S.SelezionatoPerAggiornamento)).ForEach(Sub(S As ClsAppSoftware)
																																					 AppList.Add(S)
																																				 End Sub)
		' With nothing selected, an error is shown and AggiornaSoftware is never called.
		If AppList.Count = 0 Then
			ClsApplicationProcedure.ShowError(ClsApplicationProcedure.Traduzione("NESSUNSOFTWARESELEZIONATO"))
			Return
		End If
		ClsAppManager.AggiornaSoftware(AppList)
	End Sub

	Private Sub BtnInviaMail_Click(sender As Object, e As EventArgs) Handles BtnInviaMail.Click
		ClsAppManager.CmdErrori()
	End Sub

	Private Sub BtnImpostazioni_Click(sender As Object, e As EventArgs) Handles BtnImpostazioni.Click
		' The settings form is shown modally, so the top bar waits until it closes.
		FrmImpostazioni.ShowDialog()
	End Sub
End Class
