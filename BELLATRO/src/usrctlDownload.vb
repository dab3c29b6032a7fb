Option Compare Text

Imports System.IO
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Threading
Imports System.ComponentModel

''' <summary>
''' Shows the download of a list of versions. StartDownload walks the list on the UI thread, a
''' BackgroundWorker fetches each file and reports through Invoke, and Close raises ctrlClosed with
''' the outcome. ApplicationFunction.UpdateFatalError carries failures from the worker back to the
''' loop.
''' </summary>
Public Class usrctlDownload
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' The versions to fetch, taken in key order because the dictionary is sorted by its string
    ''' keys.
    ''' </summary>
    Public Property ListaVersioni As SortedDictionary(Of String, BellaTroShared.clsVersion)


    Public Property HttpFileName As String
    Public Property SaveFilename As String
    Public Property CurrentVersion As BellaTroShared.clsVersion
    Public Property DownloadDestination As String
    ''' <summary>
    ''' Joined to the registry name and the zip name by plain concatenation, so this and
    ''' DownloadDestination must end with a separator.
    ''' </summary>
    Public Property UrlSource As String
    ''' <summary>
    ''' With CreaDirectoryVersione, each archive goes into a subfolder named after its registry
    ''' name; otherwise all archives go directly into DownloadDestination. The fatal flag is reset
    ''' first so an earlier failure does not stop this batch.
    ''' </summary>
    Public Sub StartDownload(Optional ByVal CreaDirectoryVersione As Boolean = False)
        Dim strUrl As String = ""
        btnCancel.Enabled = True
        ApplicationFunction.UpdateFatalError = False
        For Each v As BellaTroShared.clsVersion In ListaVersioni.Values
            CurrentVersion = v
            If CreaDirectoryVersione Then
                SaveFilename = DownloadDestination & v.RegistryName & "\" & v.GetZipFIleName
            Else
                SaveFilename = DownloadDestination & v.GetZipFIleName
            End If

            ' For example, the registry name CALCOLO gives UrlSource & "CALCOLO\" & its zip name.
            HttpFileName = UrlSource & v.RegistryName & "\" & v.GetZipFIleName

            ClearText()
            ' The software data supplies the image and the analytics URL. Without it, no image is
            ' shown and no analytics call is made.
            Dim sd As clsSoftwareData = ApplicationFunction.GetSoftwareData(v.RegistryName)

            If sd IsNot Nothing Then
                pictSoftware.Image = sd.GetSoftwareDownloadImage(sd.Software)
            Else
                pictSoftware.Image = Nothing
            End If

            ' DoWork reads HttpFileName, SaveFilename and CurrentVersion, so they are assigned
            ' above before the worker starts.
            BackgroundWorker1.RunWorkerAsync()

            ' The UI thread keeps pumping messages while it waits. The worker updates the labels
            ' with Me.Invoke, which could not complete if this thread were blocked.
            While BackgroundWorker1.IsBusy
                Application.DoEvents()
            End While

            ' A failed or cancelled download ends the whole batch, so later versions are not
            ' fetched.
            If ApplicationFunction.UpdateFatalError Then Exit For

            strUrl = If(sd Is Nothing, "", sd.Software.UrlAnalytics)
            If strUrl <> "" Then

                ' For example, "[software]/[version]" for EDITORPRO version 1.1.0 becomes
                ' "EDITORPRO/1.1.0".
                strUrl = strUrl.Replace("[usrid]", ApplicationFunction.ApplicationSetting.UsrID)
                strUrl = strUrl.Replace("[version]", v.Version)
                strUrl = strUrl.Replace("[software]", v.RegistryName)
                Try
                    Dim myWebRequest As System.Net.WebRequest = System.Net.WebRequest.Create(strUrl)
                    If TypeOf myWebRequest Is System.Net.HttpWebRequest Then
                        ' The analytics call is limited to 5000 ms, and any error is swallowed, so
                        ' it cannot stop the batch.
                        myWebRequest.Timeout = 5000
                        Using myHttpWebResponse As System.Net.HttpWebResponse = myWebRequest.GetResponse
                            Using sr As New System.IO.StreamReader(myHttpWebResponse.GetResponseStream)

                                Dim strContent As String = sr.ReadToEnd()


                            End Using
                        End Using

                    Else
                        ' Types other than Http and File (i.e. Ftp) come here.

                    End If
                Catch ex As Exception
                End Try
            End If


        Next
        CurrentVersion = Nothing
        ' Close raises ctrlClosed, reporting success only if no fatal error or cancel occurred.
        Me.Close()




    End Sub

    ''' <summary>
    ''' Runs on the worker thread, so every control change goes through Me.Invoke. An HTTP source is
    ''' streamed from the response. For any other request type, resp stays Nothing and HttpFileName
    ''' is copied as a file path.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        Dim resp As Net.HttpWebResponse
        Dim canceled As Boolean
        Try
            Dim myWebRequest As System.Net.WebRequest = System.Net.WebRequest.Create(HttpFileName)
            If TypeOf myWebRequest Is System.Net.HttpWebRequest Then
                resp = myWebRequest.GetResponse()
            Else
                ' Types other than Http and File (i.e. Ftp) come here.
                resp = Nothing
            End If
            ' The target folder is created inside the Try, so a failure to create it is logged and
            ' handled like a failed request.
            If Not System.IO.Directory.Exists(Path.GetDirectoryName(SaveFilename)) Then System.IO.Directory.CreateDirectory(Path.GetDirectoryName(SaveFilename))
        Catch ex As Exception
            ApplicationFunction.AddLogMessage(BellaTroShared.EnumLogMessage.DownloadError, CurrentVersion, ex, HttpFileName)
            ApplicationFunction.UpdateFatalError = True
            Dim completeSafe As New DownloadCompleteSafe(AddressOf DownloadComplete)
            ' On this early failure the worker ends at once. UpdateFatalError stops
            ' StartDownload's loop.
            Me.Invoke(completeSafe, New Object() {True})
            Exit Sub
        End Try


        Dim fileSize As Long
        If resp IsNot Nothing Then


            ' ContentLength is -1 when the server sends no length.
            fileSize = resp.ContentLength

            Dim changeTextsDelegate As New ChangeTextsSafe(AddressOf ChangeTexts)
            ' First report: the size is known, nothing has been read yet, and there is no speed.
            Me.Invoke(changeTextsDelegate, New Object() {fileSize, 0, 0, 0})


            ' FileMode.Create overwrites any earlier file with the same name.
            Dim fStream As New FileStream(SaveFilename, FileMode.Create)

            Dim byteBuffer() As Byte
            Dim bytesRead As Integer


            'Monitor code
            Dim sw As Stopwatch = New Stopwatch()
            Dim speed As Double = -1
            Dim countCalculate As Integer = 0
            Dim bytesCalculate As Long = 0

            Dim position As Long
            Try
                Do
                    ' Cancellation is checked once per chunk, so StopDownload takes effect after
                    ' the current read.
                    If BackgroundWorker1.CancellationPending Then Exit Do
                    sw.Start()
                    byteBuffer = New Byte(4095) {}
                    ' Read returns up to 4096 bytes, and 0 only at the end of the stream.
                    bytesRead = resp.GetResponseStream.Read(byteBuffer, 0, 4096)
                    position += bytesRead

                    ' An unknown (-1) or empty length shows no percentage.
                    Dim percent As Long = If(fileSize > 0, (position * 100) / fileSize, 0)
                    ' Progress is reported before the end check, so the last report shows the
                    ' final position. For example, 4096 of 10000 bytes gives 409600 / 10000 =
                    ' 40.96, stored in the Long as 41.
                    Me.Invoke(changeTextsDelegate, New Object() {fileSize, position, percent, speed})


                    If bytesRead = 0 Then Exit Do

                    fStream.Write(byteBuffer, 0, bytesRead)
                    sw.Stop()
                    countCalculate += 1
                    bytesCalculate += bytesRead
                    ' The stopwatch runs only during reads and writes. After five chunks, speed is
                    ' bytes divided by seconds: 20480 bytes in 200 ms gives 102400 bytes/s, shown
                    ' as 100 kbs. Until then speed stays -1.
                    If countCalculate >= 5 AndAlso sw.ElapsedMilliseconds > 0 Then
                        speed = bytesCalculate / (sw.ElapsedMilliseconds / 1000)
                        sw.Reset()
                        countCalculate = 0
                        bytesCalculate = 0
                    End If
                Loop
            Catch ex As Exception
                ' A read or write error is treated like a cancel, so the partial file is deleted
                ' below.
                canceled = True
                ApplicationFunction.AddLogMessage(BellaTroShared.EnumLogMessage.DownloadError, CurrentVersion, ex, HttpFileName)
            Finally

            End Try


            Try
                resp.GetResponseStream.Close()
                fStream.Close()
            Catch ex As Exception
                ' A file that could not be written to the end is no download.
                canceled = True
                ApplicationFunction.AddLogMessage(BellaTroShared.EnumLogMessage.DownloadError, CurrentVersion, ex, HttpFileName)
            Finally
                fStream.Dispose()
            End Try


            ' Either a user cancel or an error deletes the file and reports the download as
            ' cancelled.
            If BackgroundWorker1.CancellationPending Or canceled = True Then
                File.Delete(SaveFilename)

                Dim completeSafe As New DownloadCompleteSafe(AddressOf DownloadComplete)
                ' Only a user cancel is logged here as stopped; errors were already logged where
                ' they happened.
                If canceled = False Then ApplicationFunction.AddLogMessage(BellaTroShared.EnumLogMessage.StoppedDownload, CurrentVersion, Nothing, "")
                Me.Invoke(completeSafe, New Object() {True})
                ' StartDownload checks this flag once the worker is no longer busy, so setting it
                ' here ends the batch.
                ApplicationFunction.UpdateFatalError = True
            Else
                Dim completeSafe As New DownloadCompleteSafe(AddressOf DownloadComplete)
                Me.Invoke(completeSafe, New Object() {False})
            End If
        Else

            ' Local copies use 524288-byte chunks.
            Dim rate As Integer = 1024 * 512

            Dim FileToGet As FileStream = Nothing
            Dim FileToSave As FileStream = Nothing
            Try
                ' A missing source throws here and is handled as a download error.
                FileToGet = New FileStream(HttpFileName, FileMode.Open)
                FileToSave = New FileStream(SaveFilename, FileMode.Create)
            Catch ex As Exception
                ' If the target could not be created, the source already opened is closed before
                ' leaving.
                If FileToGet IsNot Nothing Then FileToGet.Close()
                ApplicationFunction.AddLogMessage(BellaTroShared.EnumLogMessage.DownloadError, CurrentVersion, ex, HttpFileName)
                ApplicationFunction.UpdateFatalError = True
                Me.Invoke(New DownloadCompleteSafe(AddressOf DownloadComplete), New Object() {True})
                Exit Sub
            End Try
            Dim sw As Stopwatch = New Stopwatch()
            Dim speed As Double = -1
            Dim byteBuffer As Byte() = New Byte((rate) - 1) {}
            Dim downloadposizione As Long

            Dim countCalculate As Integer = 0
            Dim bytesCalculate As Long = 0
            Dim changeTextsDelegate As New ChangeTextsSafe(AddressOf ChangeTexts)
            Me.Invoke(changeTextsDelegate, New Object() {0, 0, 0, 0})
            Try
                Do

                    ' The loop ends when the whole source has been read. An empty source ends at
                    ' once, so the percent below never divides by zero.
                    If FileToGet.Position = FileToGet.Length Then Exit Do
                    If BackgroundWorker1.CancellationPending Then
                        Exit Do
                    End If

                    sw.Start()

                    Dim iBytesRead As Integer = FileToGet.Read(byteBuffer, 0, byteBuffer.Length)
                    FileToSave.Write(byteBuffer, 0, iBytesRead)
                    downloadposizione += iBytesRead
                    ' For example, 524288 of 2097152 bytes gives 25.
                    Dim percent As Long = (downloadposizione * 100) / FileToGet.Length
                    Me.Invoke(changeTextsDelegate, New Object() {FileToGet.Length, downloadposizione, percent, speed})

                    sw.Stop()
                    countCalculate += 1
                    bytesCalculate += iBytesRead
                    If countCalculate >= 5 AndAlso sw.ElapsedMilliseconds > 0 Then
                        speed = bytesCalculate / (sw.ElapsedMilliseconds / 1000)
                        sw.Reset()
                        countCalculate = 0
                        bytesCalculate = 0
                    End If

                Loop

            Catch ex As Exception
                canceled = True
                ApplicationFunction.AddLogMessage(BellaTroShared.EnumLogMessage.DownloadError, CurrentVersion, ex, HttpFileName)
            Finally

                ' Both streams are closed whether the copy finished, was cancelled or failed.
                FileToGet.Close()
                FileToSave.Close()


            End Try

            ' As for a download: a cancelled or failed copy leaves no file and stops the update.
            If BackgroundWorker1.CancellationPending Or canceled = True Then
                File.Delete(SaveFilename)
                If canceled = False Then ApplicationFunction.AddLogMessage(BellaTroShared.EnumLogMessage.StoppedDownload, CurrentVersion, Nothing, "")
                Me.Invoke(New DownloadCompleteSafe(AddressOf DownloadComplete), New Object() {True})
                ApplicationFunction.UpdateFatalError = True
            Else
                Me.Invoke(New DownloadCompleteSafe(AddressOf DownloadComplete), New Object() {False})
            End If

        End If


    End Sub
    ''' <summary>
    ''' Targets for Me.Invoke, which runs them on the control's own thread.
    ''' </summary>
    Public Delegate Sub DownloadCompleteSafe(ByVal cancelled As Boolean)
    Public Delegate Sub ChangeTextsSafe(ByVal length As Long, ByVal position As Long, ByVal percent As Long, ByVal speed As Double)
    ''' <summary>
    ''' Raised by Close: True only when neither a fatal error nor a pending cancel is set.
    ''' </summary>
    Public Event ctrlClosed(ByVal DownloadCompleted As Boolean)
    Public Sub DownloadComplete(ByVal cancelled As Boolean)
        'This function is fired when the background worker is complete

    End Sub
    Public Sub ChangeTexts(ByVal length As Long, ByVal position As Long, ByVal percent As Long, ByVal speed As Double)
        ' Sizes are shown in KB with two decimals, so 1536000 bytes shows as 1500.
        lblFileSize.Text = ApplicationFunction.GetText("DimensioneFile") & " " & Math.Round(length / 1024, 2) & " " & ApplicationFunction.GetText("KB")
        LblDownloadingFile.Text = ApplicationFunction.GetText("Downloading") & CurrentVersion.GetZipFIleName
        lblDownloadedSize.Text = ApplicationFunction.GetText("Downloaded") & " " & Math.Round(position / 1024, 2) & " " & ApplicationFunction.GetText("KBdi") & Math.Round(length / 1024, 2) & ApplicationFunction.GetText("KB") & "(" & percent & "%)"
        ' -1 is the worker's value for a speed not yet measured, and it shows as a blank label.
        If speed = -1 Then
            LblSpeedValue.Text = ""
        Else
            LblSpeedValue.Text = ApplicationFunction.GetText("Velocità") & " " & Math.Round(speed / 1024, 2) & " " & ApplicationFunction.GetText("kbs")
        End If

        ProgressBar1.Value = percent

    End Sub
    ''' <summary>
    ''' Called before each version so nothing from the previous file stays on screen.
    ''' </summary>
    Public Sub ClearText()
        pictSoftware.Image = Nothing
        lblFileSize.Text = ""
        LblDownloadingFile.Text = ""
        lblDownloadedSize.Text = ""
        LblSpeedValue.Text = ""
        ProgressBar1.Value = 0

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        StopDownload()
    End Sub

    ''' <summary>
    ''' CancelAsync only sets CancellationPending. The worker stops at its next chunk and deletes
    ''' the partial file, and Close reports the download as not completed.
    ''' </summary>
    Public Sub StopDownload()
        BackgroundWorker1.CancelAsync()
        Me.Close()
    End Sub

    Private Sub frmDownload_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub

    Public Overloads Sub Close()


        ' After a normal end both flags are False, so the event carries True.
        btnCancel.Enabled = False
        ' A cancelled or failed download is not completed.
        RaiseEvent ctrlClosed(Not (ApplicationFunction.UpdateFatalError Or BackgroundWorker1.CancellationPending))

    End Sub
End Class
