' Downloads a queue of package versions one at a time, shows progress and speed in a label and a
' progress bar, and sends an analytics request after each download that was not interrupted.
' StartDownload works out a source URI and a destination file for each item and calls
' DownloadUntilClicked. That method ties the cancel button's Click and the downloader's completion
' and progress events to a TaskCompletionSource, and StartDownload pumps messages until the task
' finishes. The counters, byte totals and timestamps are written by those handlers and read by
' UpdateText, which formats them through GetSpeed and GetSize. DownloadInterrupted and
' DownloadException stay public so callers can read the outcome after StartDownload returns.
Imports System.ComponentModel
Imports DevExpress.Utils.Controls
Imports BellaTroShared

Public Class UsrCtrlDownload
    Implements IXtraResizableControl


#Region "Eventi"

    ''' <summary>
    ''' Shared key under which LayoutChanged handlers are stored in the control's Events list, so
    ''' one key serves every instance.
    ''' </summary>
    Private Shared ReadOnly layoutInfoChanged As New Object()

#End Region

#Region "Richieste"

    ''' <summary>
    ''' Extra width added to the label and logo widths in MinSize and MaxSize.
    ''' </summary>
    Private Const StringSpaceWith As Long = 120

#End Region

#Region "Proprietà"

    Private NumeroPacchetti As Integer = 0
    Private PacchettoCorrente As Integer = 0
    ''' <summary>
    ''' StartTime is reset at the start of each file so the speed covers only that file; LasRefresh
    ''' throttles progress refreshes.
    ''' </summary>
    Private StartTime As DateTime = Now
    Private LasRefresh As DateTime = Now
    Private BytesReceived As Long = 0
    Private TotalBytes As Long = 0
    Private ProgressPercentage As Integer = 0

    ''' <summary>
    ''' Both are set by the completion handler: DownloadInterrupted on cancel or error, which stops
    ''' the StartDownload loop, and DownloadException only on error, so it stays Nothing after a
    ''' user cancel.
    ''' </summary>
    Public DownloadInterrupted As Boolean = False
    Public DownloadException As System.Exception = Nothing

#End Region

#Region "Init"

    Public Sub New()

        ' Chiamata richiesta da Progettazione finestre.
        InitializeComponent()
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        SetEmptyCaption()

    End Sub

    ''' <summary>
    ''' Fills the translated DOWNLOADSTRING template with five empty strings, matching the five
    ''' arguments UpdateText supplies; nothing happens when CheckDesignMode is True.
    ''' </summary>
    Public Sub SetEmptyCaption()
        If ClsApplicationProcedure.CheckDesignMode = True Then
            Exit Sub
        End If

        LblStatoDownload.Text = String.Format(ClsApplicationProcedure.Traduzione("DOWNLOADSTRING"), "", "", "", "", "")
    End Sub

    Private Sub UsrCtrlDownload_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ProgressBarControl1.Properties.StartColor = Color.FromArgb(255, 69, 18)
        ' Using the same colour for start and end draws a solid bar with no gradient.
        ProgressBarControl1.Properties.EndColor = ProgressBarControl1.Properties.StartColor


        ProgressBarControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        ProgressBarControl1.BackColor = Color.Transparent
        LblStatoDownload.Appearance.ForeColor = FrmMain.TextColorOnBar
    End Sub

    ''' <summary>
    ''' Shows the software's logo and zeroes all counters, so the next UpdateText shows empty speed
    ''' and sizes, because GetSpeed and GetSize return "" for zero input.
    ''' </summary>
    Public Sub SetPicture(Software As ClsAppSoftware)
        PictLogo.Image = Software.ImagePicture

        NumeroPacchetti = 0
        PacchettoCorrente = 0
        BytesReceived = 0
        ProgressPercentage = 0
        TotalBytes = 0

        UpdateText()
    End Sub


    ''' <summary>
    ''' Inizia il download di una lista di pacchetti, alla fine di ogni file esegue l'invio 
    ''' </summary>
    ''' <param name="versioniDaScaricare"></param>
    ''' <param name="CancelControl"></param>
    Public Sub StartDownload(ByVal Software As ClsAppSoftware, versioniDaScaricare As List(Of clsVersion), CancelControl As UsrCtlButtonEx)

        ' The caller's list is consumed: each pass removes its first item, including the one that
        ' was interrupted, so after a full run the list is empty and after a cancel it holds only
        ' the items never started.
        NumeroPacchetti = versioniDaScaricare.Count
        PacchettoCorrente = 0

        UpdateText()

        DownloadInterrupted = False

        While versioniDaScaricare.Count > 0 And DownloadInterrupted = False
            PacchettoCorrente += 1

            Dim Packed As clsVersion = versioniDaScaricare.FirstOrDefault

            ' The source is resolved by GetPath from the registry name and zip name joined by a
            ' backslash; the zip keeps the same name in the application download folder.
            Dim uriFileToDownload As New Uri(ClsAppManager.GetPath(Packed.RegistryName & "\" & Packed.GetZipFIleName))
            Dim filenameFileDestinazione As String = IO.Path.Combine(ClsCoreData.ApplicationInfo.ApplicationDownloadDir, Packed.GetZipFIleName)

            ' Packed.Size becomes TotalBytes, the total shown by UpdateText, rather than a size
            ' reported by the server.
            Dim DownloadCommand As Task = DownloadUntilClicked(CancelControl, uriFileToDownload, filenameFileDestinazione, Packed.Size)

            ' The busy wait with DoEvents keeps the form responsive, and it lets the cancel
            ' button's Click reach its handler while this method waits for the completion handler
            ' to finish the task.
            While DownloadCommand.IsCompleted = False
                Application.DoEvents()
            End While

            ' Se il Download è stato interrotto,, esco
            If DownloadInterrupted = False Then
                ' Eseguo la richiesta di Analytics
                SendAnalytics(Software, Packed)
            End If

            ' Passo al prossimo
            versioniDaScaricare.RemoveAt(0)

        End While

    End Sub

    ''' <summary>
    ''' Invio (Asincrono) della richiesta di Analytics
    ''' </summary>
    ''' <param name="Software"></param>
    ''' <param name="Version"></param>
    Public Sub SendAnalytics(ByVal Software As ClsAppSoftware, ByVal Version As clsVersion)
        ' Se Disabilitato, esco
        Dim s As clsSoftware = Software.GetSoftware
        ' No analytics are sent when there is no software record or its UrlAnalytics is empty.
        If s Is Nothing Then
            Exit Sub
        End If

        Dim sUrl As String = Software.GetSoftware.UrlAnalytics

        If String.IsNullOrEmpty(sUrl) Then
            Exit Sub
        End If

        ' Placeholders are replaced as plain text, with no URL encoding of the inserted values.
        sUrl = sUrl.Replace("[usrid]", ClsCoreData.ApplicationSetting.UsrID)
        sUrl = sUrl.Replace("[version]", Version.Version)
        sUrl = sUrl.Replace("[software]", Version.RegistryName)

        Dim Downloader As New ClsDownloader
        ' Fire and forget: the request is not awaited, and any exception from building the Uri or
        ' starting the request is discarded so analytics never stop the download loop.
        Try
            Downloader.DownloadDataAsync(New Uri(sUrl))
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Starts one file download and returns a task that finishes when the download completes, fails
    ''' or is cancelled through a click on target; the outcome goes only into DownloadInterrupted
    ''' and DownloadException.
    ''' </summary>
    Public Function DownloadUntilClicked(ByVal target As UsrCtlButtonEx, ByVal Uri As System.Uri, ByVal Filename As String, ByVal Size As Long) As Task

        ' Cleared so an error from the previous file does not carry over.
        DownloadException = Nothing

        Dim tcs As New TaskCompletionSource(Of Object)
        ' Declared before the lambdas so the completion handler can detach itself and the click
        ' handler.
        Dim EventUserClick As EventHandler = Nothing
        Dim dl As New ClsDownloader
        Dim EventDownloadFileComplete As AsyncCompletedEventHandler

        TotalBytes = Size

        'Inserisco i puntatori alle funzioni
        EventUserClick = New EventHandler(
            Sub(sender, e)
                ' Cancelling does not end the task directly; the downloader's completion event,
                ' with Cancelled set, does.
                dl.CancelAsync()
            End Sub)

        'Collego eventi
        AddHandler target.Click, EventUserClick

        EventDownloadFileComplete = New AsyncCompletedEventHandler(
            Sub(Sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs)

                'ho finito il download, disconnetto eventi e segnalo stato false
                RemoveHandler dl.DownloadFileCompleted, EventDownloadFileComplete
                ' Detaching here means a later click on the same button cannot cancel a downloader
                ' that has already finished.
                RemoveHandler target.Click, EventUserClick

                ' For example, a user click gives Cancelled True, so Interrupted is set and the
                ' exception stays Nothing; a network failure sets both.
                If e.Cancelled = True Or e.Error IsNot Nothing Then
                    DownloadInterrupted = True
                    If e.Cancelled = False Then
                        DownloadException = e.Error
                    End If
                End If

                ' Completing the task ends StartDownload's wait loop; the result value itself is
                ' never used.
                tcs.TrySetResult(Nothing)

            End Sub)

        ' Progress events arriving within a second of the last refresh are ignored, so the label
        ' and bar can lag and may not reach 100% before completion.
        Dim EventDownloadProgressChanged As New Net.DownloadProgressChangedEventHandler(
            Sub(Sender As Object, e As Net.DownloadProgressChangedEventArgs)

                ' Refresho la velocità solo ogni secindo
                If (Now - LasRefresh).TotalSeconds > 1 Then
                    LasRefresh = Now
                    BytesReceived = e.BytesReceived
                    ProgressPercentage = e.ProgressPercentage
                    UpdateText()
                End If

            End Sub)

        AddHandler dl.DownloadFileCompleted, EventDownloadFileComplete
        AddHandler dl.DownloadProgressChanged, EventDownloadProgressChanged

        ' Reset before DownloadFileAsync so the first progress event measures speed from this
        ' file's start.
        StartTime = Now
        LasRefresh = Now
        BytesReceived = 0
        ProgressPercentage = 0
        dl.DownloadFileAsync(Uri, Filename)

        Return tcs.Task

    End Function

#End Region

    Public Enum EnumSize
        Bytes = 1
        Kbs = 2
        Mb = 3
        Automatic = 4
    End Enum

    ''' <summary>
    ''' Average speed over the whole interval. For example, 3,145,728 bytes in 2 s gives 1,572,864
    ''' B/s, which is above 1,048,576, so the result is "1.50 Mb/s" in the current culture's number
    ''' format; a zero or negative interval returns "" to avoid dividing by zero.
    ''' </summary>
    Public Function GetSpeed(StartTime As DateTime, EndTime As DateTime, BytesReceived As Long, Optional Size As EnumSize = EnumSize.Automatic) As String
        Dim Divisore As Long
        Dim Suff As String = ""
        Dim T As TimeSpan = EndTime - StartTime
        If T.TotalSeconds > 0 Then
            ' The rounding to Long affects only the unit choice; the printed figure uses the
            ' unrounded division.
            Dim BytesPerSeconds As Long = BytesReceived / T.TotalSeconds
            Dim SZ As EnumSize = Size

            If Size = EnumSize.Automatic Then
                If BytesPerSeconds > 1024 * 1024 Then
                    SZ = EnumSize.Mb
                Else
                    If BytesPerSeconds > 1024 Then
                        SZ = EnumSize.Kbs
                    Else
                        SZ = EnumSize.Bytes
                    End If
                End If
            End If

            Select Case SZ
                Case EnumSize.Bytes
                    Divisore = 1
                    Suff = "b/s"
                Case EnumSize.Kbs
                    Divisore = 1024
                    Suff = "Kb/s"
                Case EnumSize.Mb
                    Divisore = 1024 * 1024
                    Suff = "Mb/s"
            End Select

            Return String.Format("{0:#,0.00} {1}", BytesReceived / T.TotalSeconds / Divisore, Suff)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' For example, 1536 bytes is above 1024 and becomes "1.50 Kb", while exactly 1024 stays in
    ''' bytes as "1,024.00 b"; zero returns "".
    ''' </summary>
    Public Function GetSize(Bytes As Long, Optional Size As EnumSize = EnumSize.Automatic) As String
        Dim Divisore As Long
        Dim Suff As String = ""

        If Bytes <> 0 Then
            Dim SZ As EnumSize = Size
            If Size = EnumSize.Automatic Then
                If Bytes > 1024 * 1024 Then
                    SZ = EnumSize.Mb
                Else
                    If Bytes > 1024 Then
                        SZ = EnumSize.Kbs
                    Else
                        SZ = EnumSize.Bytes
                    End If
                End If
            End If

            Select Case SZ
                Case EnumSize.Bytes
                    Divisore = 1
                    Suff = "b"
                Case EnumSize.Kbs
                    Divisore = 1024
                    Suff = "Kb"
                Case EnumSize.Mb
                    Divisore = 1024 * 1024
                    Suff = "Mb"
            End Select

            Return String.Format("{0:#,0.00} {1}", Bytes / Divisore, Suff)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Any exception is discarded, so a failure while formatting or updating the controls leaves
    ''' the display as it was instead of throwing out of a progress handler.
    ''' </summary>
    Public Sub UpdateText()
        Try
            ' The template receives the current package, the package count, the speed, the total
            ' size and the received size, in that order.
            LblStatoDownload.Text = String.Format(ClsApplicationProcedure.Traduzione("DOWNLOADSTRING"), PacchettoCorrente, NumeroPacchetti, GetSpeed(StartTime, Now, BytesReceived), GetSize(TotalBytes), GetSize(BytesReceived))
            ProgressBarControl1.Position = ProgressPercentage
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The text lasts only until the next UpdateText overwrites it.
    ''' </summary>
    Public Sub SetText(ByVal s As String)
        LblStatoDownload.Text = s
    End Sub

#Region "IXtraResizableControl"

    Private Custom Event LayoutChanged As EventHandler Implements IXtraResizableControl.Changed
        AddHandler(ByVal value As EventHandler)
            Me.Events.AddHandler(layoutInfoChanged, value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            Me.Events.RemoveHandler(layoutInfoChanged, value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
            ' Reads the combined delegate stored under the shared key and invokes it only if at
            ' least one handler is attached.
            Dim handler As EventHandler = CType(Me.Events(layoutInfoChanged), EventHandler)
            If handler IsNot Nothing Then
                handler.Invoke(sender, e)
            End If
        End RaiseEvent
    End Event
    Private ReadOnly Property IsCaptionVisible() As Boolean Implements IXtraResizableControl.IsCaptionVisible
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' MaxSize and MinSize return the same width, read from the current label and logo widths on
    ''' each call, so the layout keeps the control exactly that wide.
    ''' </summary>
    Private ReadOnly Property MaxSize() As Size Implements IXtraResizableControl.MaxSize
        Get
            Return New Size(LblStatoDownload.Width + PictLogo.Width + StringSpaceWith, 0)
        End Get
    End Property
    Private ReadOnly Property MinSize() As Size Implements IXtraResizableControl.MinSize
        Get
            Return New Size(LblStatoDownload.Width + PictLogo.Width + StringSpaceWith, 0)
        End Get
    End Property

#End Region

End Class
