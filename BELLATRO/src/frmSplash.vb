''' <summary>
''' Shows a splash image with a marquee bar and keeps it up for at least MinimalTime, counted from
''' when the form was first shown. StartClose compares the elapsed time with MinimalTime and either
''' closes at once or arms Timer1 for the remainder, whose tick then closes the form. StartTime is
''' set only in Shown, so StartClose should follow the form's display.
''' </summary>
Public Class frmSplash

    Private _SplashImage As Image
    Public Property MinimalTime As TimeSpan
    Private Property StartTime As DateTime
    Private Property EndTime As DateTime

    Private Sub frmSplash_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.MarqueeProgressBarControl1.Properties.Stopped = True
        Me.MarqueeProgressBarControl1.Properties.StartColor = Color.FromArgb(255, 69, 18)
        Me.MarqueeProgressBarControl1.Properties.EndColor = Me.MarqueeProgressBarControl1.Properties.StartColor
        Me.MarqueeProgressBarControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.MarqueeProgressBarControl1.BackColor = Color.Transparent

    End Sub

    Private Sub frmSplash_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Me.MarqueeProgressBarControl1.Properties.Stopped = False
        ' Timing starts when the form becomes visible, not when it loads.
        Me.StartTime = Now

    End Sub

    Property SplashImage() As Image
        Get
            Return _SplashImage
        End Get
        Set(ByVal Value As Image)
            _SplashImage = Value
            SplashPicture.Image = _SplashImage
            Me.BackgroundImage = SplashPicture.Image
            ' The form is sized from the picture control, one pixel smaller each way, then
            ' recentered because its size changed.
            Me.Width = SplashPicture.Width - CInt(1)
            Me.Height = SplashPicture.Height - CInt(1)
            Call Me.CenterToScreen()
        End Set
    End Property

    Public Sub StartClose()
        Me.EndTime = Now
        Dim elapsed As TimeSpan = Me.EndTime - Me.StartTime
        ' For example, with a MinimalTime of 3 s and 1.2 s elapsed, the timer is armed for 1800
        ' ms.
        If elapsed.TotalMilliseconds > Me.MinimalTime.TotalMilliseconds Then
            Me.Close()
        Else
            Me.Timer1.Interval = CInt(Me.MinimalTime.TotalMilliseconds - elapsed.TotalMilliseconds)
            Me.Timer1.Enabled = True
            Me.Timer1.Start()
        End If
    End Sub

    Private Sub frmSplash_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' The marquee stops and the form hides before closing completes.
        Me.MarqueeProgressBarControl1.Properties.Stopped = True
        Me.Hide()
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Me.Timer1.Stop()
        Me.MarqueeProgressBarControl1.Properties.Stopped = True
        Me.Close()
    End Sub

    Private Sub SplashPicture_Click(sender As System.Object, e As System.EventArgs) Handles SplashPicture.Click
        ' Timer1 is enabled only after StartClose has chosen to wait, so a click closes the form
        ' early only then; earlier clicks are ignored.
        If Me.Timer1.Enabled Then
            Me.Close()
        End If
    End Sub

    Private Sub HyperlinkLabelControl1_Click(sender As Object, e As EventArgs) Handles HyperlinkLabelControl1.Click
        ' Any failure to launch the link is swallowed so that the splash keeps running.
        Try
            System.Diagnostics.Process.Start("http://www.jalratec.it")

        Catch ex As Exception

        End Try
    End Sub

End Class
