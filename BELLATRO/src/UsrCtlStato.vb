' A user control that shows a single DevExpress button whose text, SVG icon and text colour
' reflect an update or connection state. The current state is kept in _StatoBottone. SetStato
' stores a new value and then calls UpdateText, which redraws the button from that field.
' Construction only sets the icon size, so the button stays undrawn until SetStato or UpdateText
' runs.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls

Public Class UsrCtlStato

    Public Enum EnumStatoBottone
        ''' <summary>
        ''' Nullo has no branch in UpdateText, so it falls to Case Else, which blanks the text and
        ''' keeps the previous icon and colour.
        ''' </summary>
        Nullo
        ProntoEConnesso
        DownloadInCorso
        InstallazioneInCorso
        ErroreDiConnessione
        ErroreDiInstallazione
        RiavviaServizio
        Aggiorna
    End Enum

    ''' <summary>
    ''' The default is ProntoEConnesso, but nothing is displayed for it until UpdateText is called.
    ''' </summary>
    Private _StatoBottone As EnumStatoBottone = EnumStatoBottone.ProntoEConnesso

    ''' <summary>Inizializza componenti</summary> 
    Public Sub New()
        InitializeComponent()
        FormLoad()
    End Sub

    Public Sub FormLoad()

        'SETTAGGIO IMMAGINE SVG
        SimpleButton1.ImageOptions.SvgImageSize = New Size(40, 40)

    End Sub

    ''' <summary>
    ''' The Integer is narrowed implicitly to the enum without a range check, so a value outside the
    ''' enum, such as 99, is stored as is and displayed through Case Else as empty text.
    ''' </summary>
    Public Sub SetStato(Stato As Integer)
        _StatoBottone = Stato
        UpdateText()
    End Sub

    Public Sub UpdateText()
        'AGGIORNO IL TESTO E IL FORECOLOR DEL PULSANTE CON LO STATO ATTUALE
        Select Case _StatoBottone
            ' DownloadInCorso, InstallazioneInCorso and Aggiorna share the download icon and
            ' colour and differ only in their translated text.
            Case EnumStatoBottone.DownloadInCorso
                SimpleButton1.Text = ClsApplicationProcedure.Traduzione("DOWNLOADINCORSO")
                SimpleButton1.ImageOptions.SvgImage = ClsApplicationProcedure.GetSvgImage("STATO_DOWNLOAD")
                SimpleButton1.ForeColor = ClsCoreData.Color_BotBar_Download


            Case EnumStatoBottone.InstallazioneInCorso
                SimpleButton1.Text = ClsApplicationProcedure.Traduzione("AGGIORNAMENTOINCORSO")
                SimpleButton1.ImageOptions.SvgImage = ClsApplicationProcedure.GetSvgImage("STATO_DOWNLOAD")
                SimpleButton1.ForeColor = ClsCoreData.Color_BotBar_Download

            ' ErroreDiConnessione, ErroreDiInstallazione and RiavviaServizio all use the error
            ' icon and error colour.
            Case EnumStatoBottone.ErroreDiConnessione
                SimpleButton1.Text = ClsApplicationProcedure.Traduzione("ERRORECONNESSIONE")
                SimpleButton1.ImageOptions.SvgImage = ClsApplicationProcedure.GetSvgImage("STATO_ERRORE")
                SimpleButton1.ForeColor = ClsCoreData.Color_BotBar_Error

            Case EnumStatoBottone.ErroreDiInstallazione
                SimpleButton1.Text = ClsApplicationProcedure.Traduzione("ERROREINSTALLAZIONE")
                SimpleButton1.ImageOptions.SvgImage = ClsApplicationProcedure.GetSvgImage("STATO_ERRORE")
                SimpleButton1.ForeColor = ClsCoreData.Color_BotBar_Error

            Case EnumStatoBottone.ProntoEConnesso
                SimpleButton1.Text = ClsApplicationProcedure.Traduzione("PRONTOECONNESSO")
                SimpleButton1.ImageOptions.SvgImage = ClsApplicationProcedure.GetSvgImage("STATO_PRONTO")
                SimpleButton1.ForeColor = ClsCoreData.Color_BotBar_Ready

            Case EnumStatoBottone.RiavviaServizio
                SimpleButton1.Text = ClsApplicationProcedure.Traduzione("RIAVVIASERVIZIO")
                SimpleButton1.ImageOptions.SvgImage = ClsApplicationProcedure.GetSvgImage("STATO_ERRORE")
                SimpleButton1.ForeColor = ClsCoreData.Color_BotBar_Error

            Case EnumStatoBottone.Aggiorna
                SimpleButton1.Text = ClsApplicationProcedure.Traduzione("AGGIORNAMENTODISPONIBILE")
                SimpleButton1.ImageOptions.SvgImage = ClsApplicationProcedure.GetSvgImage("STATO_DOWNLOAD")
                SimpleButton1.ForeColor = ClsCoreData.Color_BotBar_Download

            ' Only the text is cleared here; the SvgImage and ForeColor from the last drawn state
            ' remain on the button.
            Case Else
                SimpleButton1.Text = ""

        End Select
    End Sub

End Class
