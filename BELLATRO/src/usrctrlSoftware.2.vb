' Shows one clsSoftwareData item as a card built from two mirrored panels, left and right, with
' only one visible depending on RightOrientation. Assigning Software calls SetControl, which
' copies logo, title, description, colours and selection into both panels, styles the title by
' install state, stacks the right panel over the left and builds the logo tooltip. Logo and title
' clicks open a web address for software that is not installed, and either checkbox writes its
' state back to the data object. Option Compare Text makes string comparisons here
' case-insensitive.
Option Compare Text
Imports BellaTroShared
Public Class usrctrlSoftware
    Private _Software As clsSoftwareData
    Public Property Software As clsSoftwareData
        Get
            Return _Software
        End Get
        Set(ByVal value As clsSoftwareData)
            _Software = value
            ' Every assignment redraws the whole control at once, so RightOrientation should be
            ' set before Software, or SetControl must be called again.
            SetControl()
        End Set
    End Property
    ''' <summary>
    ''' Only SetControl reads this, so a later change has no visible effect until the next refresh.
    ''' </summary>
    Public Property RightOrientation As Boolean

    ''' <summary>
    ''' The left panel's size is reported for both orientations, because SetControl puts the right
    ''' panel at the same location.
    ''' </summary>
    Public Function GetWidth() As Integer
        Return PanelLeft.Width
    End Function
    Public Function GetHeight() As Integer
        Return PanelLeft.Height
    End Function

    Private Sub usrctrlSoftware_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Shrinks the control to the panel so that no empty area is left around the card.
        Me.Width = PanelLeft.Width
        Me.Height = PanelLeft.Height
    End Sub
    Public Sub SetControl()
        PictLogoLeft.Image = _Software.Image
        PictLogoRight.Image = PictLogoLeft.Image
        LblTitoloLeft.Text = _Software.Titolo
        LblDescrizioneLeft.Text = _Software.Descrizione
        LblTitoloRight.Text = LblTitoloLeft.Text
        LblDescrizioneRight.Text = LblDescrizioneLeft.Text


        ' Only NonAggiornato shows the checkboxes, because only software with an update can be
        ' selected. NonInstallato makes the title look like a link with a hand cursor, which
        ' matches the click handlers that act only in that state.
        Select Case _Software.SoftwareState
            Case clsSoftwareData.EnumSoftwareState.NonAggiornato
                chkSelectLeft.Visible = True
                chkSelectRight.Visible = True
                LblTitoloLeft.Font = New Font(LblTitoloLeft.Font, FontStyle.Regular)
                LblTitoloLeft.ForeColor = Color.Black
                LblTitoloLeft.Cursor = Cursors.Default
                PictLogoLeft.Cursor = Cursors.Default
                LblTitoloRight.Font = New Font(LblTitoloRight.Font, FontStyle.Regular)
                LblTitoloRight.ForeColor = Color.Black
                LblTitoloRight.Cursor = Cursors.Default
                PictLogoRight.Cursor = Cursors.Default
            Case clsSoftwareData.EnumSoftwareState.Aggiornato
                chkSelectLeft.Visible = False
                chkSelectRight.Visible = False
                LblTitoloLeft.Font = New Font(LblTitoloLeft.Font, FontStyle.Regular)
                LblTitoloLeft.ForeColor = Color.Black
                LblTitoloLeft.Cursor = Cursors.Default
                PictLogoLeft.Cursor = Cursors.Default
                LblTitoloRight.Font = New Font(LblTitoloRight.Font, FontStyle.Regular)
                LblTitoloRight.ForeColor = Color.Black
                LblTitoloRight.Cursor = Cursors.Default
                PictLogoRight.Cursor = Cursors.Default
            Case clsSoftwareData.EnumSoftwareState.NonInstallato
                chkSelectLeft.Visible = False
                chkSelectRight.Visible = False
                LblTitoloLeft.Font = New Font(LblTitoloLeft.Font, FontStyle.Underline)
                LblTitoloLeft.ForeColor = Color.Blue
                LblTitoloLeft.Cursor = Cursors.Hand
                PictLogoLeft.Cursor = Cursors.Hand
                LblTitoloRight.Font = New Font(LblTitoloLeft.Font, FontStyle.Underline)
                LblTitoloRight.ForeColor = Color.Blue
                LblTitoloRight.Cursor = Cursors.Hand
                PictLogoRight.Cursor = Cursors.Hand
        End Select

        Box.BorderColor = _Software.BoxColor
        BoxRight.BorderColor = _Software.BoxColor

        ' Setting Checked raises CheckedChanged, which writes the same value back to Selected.
        chkSelectLeft.Checked = _Software.Selected
        chkSelectRight.Checked = _Software.Selected

        PanelLeft.BackColor = _Software.BackGroundColor
        PanelRight.BackColor = _Software.BackGroundColor

        PictLogoLeft.ToolTip = GetTooltip()
        PictLogoRight.ToolTip = GetTooltip()

        ' Both panels share one spot. Each border box is one pixel smaller than its panel so that
        ' its right and bottom edges stay visible.
        PanelRight.Location = PanelLeft.Location
        Box.Location = PanelLeft.Location
        Box.Size = New Size(PanelLeft.Size.Width - 1, PanelLeft.Size.Height - 1)
        BoxRight.Location = PanelRight.Location
        BoxRight.Size = New Size(PanelRight.Size.Width - 1, PanelRight.Size.Height - 1)

        ' Exactly one of the two panels is shown.
        PanelLeft.Visible = Not (RightOrientation)
        PanelRight.Visible = RightOrientation

        If SoftwareError() Then
            PictErrorLeft.Visible = True
            PictErrorRigtht.Visible = True
        Else
            PictErrorLeft.Visible = False
            PictErrorRigtht.Visible = False
        End If

    End Sub
    Public Function SoftwareError() As Boolean
        ' An empty ErrorList means no error. A non-empty one turns on the warning icons in
        ' SetControl.
        Return _Software.ErrorList.Count <> 0
    End Function
    Private Sub PictLogoLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictLogoLeft.Click, PictLogoRight.Click
        If _Software.SoftwareState = clsSoftwareData.EnumSoftwareState.NonInstallato Then
            ' An empty address is skipped, and any exception from Process.Start is swallowed, so
            ' the click then does nothing.
            If _Software.DownloadUrl <> "" Then
                Try
                    Process.Start(_Software.DownloadUrl)
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

    Private Sub LblTitoloLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblTitoloLeft.Click, LblTitoloRight.Click

        ' The title opens Url, while the logo opens DownloadUrl.
        If _Software.SoftwareState = clsSoftwareData.EnumSoftwareState.NonInstallato Then
            If _Software.Url <> "" Then
                Try
                    Process.Start(_Software.Url)
                Catch ex As Exception

                End Try
            End If
        End If

    End Sub
    Private Function GetTooltip() As String
        Dim tooltip As String = ""

        ' When errors exist they replace the version and size lines entirely, with one message per
        ' line.
        If _Software.SoftwareError() Then
            For Each obj As clsErrorMessage In _Software.ErrorList
                tooltip = tooltip & ErrorMessageToString(obj) & vbCrLf
            Next
        Else
            If _Software.VersioneAttuale = "" Then
                tooltip = tooltip & GetText("Versione Attuale") & GetText("Software non installato") & vbCrLf
            Else
                tooltip = tooltip & GetText("Versione Attuale") & _Software.VersioneAttuale & vbCrLf
            End If

            tooltip = tooltip & GetText("Versione Corrente") & _Software.VersioneDisponibile & vbCrLf

            If _Software.Dimensione <> 0 Then
                ' Converts bytes to megabytes rounded up, by integer division plus one. For
                ' example, 3,500,000 bytes gives 3 + 1 = 4 MB, and exactly 1,048,576 bytes gives
                ' 2.
                tooltip = tooltip & GetText("Dimensione Aggiornamento") & (CLng(_Software.Dimensione) \ 1048576) + 1 & GetText("MB") & vbCrLf
            End If
        End If

        Return tooltip
    End Function


    Private Sub chkSelectLeft_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelectRight.CheckedChanged, chkSelectLeft.CheckedChanged
        ' Both checkboxes share this handler. Sender is read late-bound, so whichever box changed
        ' sets Selected.
        _Software.Selected = sender.checked
    End Sub

End Class
