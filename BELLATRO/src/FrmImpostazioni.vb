' Settings form that shows translated captions, the last update date and the program release read
' from a version file. Loading the form calls LoadForm, which runs SetField to fill every label,
' while the Apply button only closes the form.
Imports System.IO

Public Class FrmImpostazioni

#Region "Ausiliary Procedure GUI"

    Public Sub New()
        InitializeComponent()
        ' Stops users from rearranging the layout items at runtime.
        LayoutControl1.AllowCustomization = False
    End Sub

    Public Sub LoadForm()
        SetField() 'Load language
    End Sub

    Public Sub SetField()
        Icon = FrmMain.Icon
        Text = Traduzione("FrmImpostazioni.Text")
        ' Each caption is looked up from the control's own text and then passed through
        ' Traduzione.
        LayoutTextUltimoAggiornamento.Text = Traduzione(GetControlText(Me, LayoutTextUltimoAggiornamento, "Text"))
        LayoutTextVersioneProgramma.Text = Traduzione(GetControlText(Me, LayoutTextVersioneProgramma, "Text"))
        LayoutControlGruppo.Text = Traduzione(GetControlText(Me, LayoutControlGruppo, "Text"))


        ' Without a loaded BellaTroObject the date label keeps its existing text.
        If BellaTroObject IsNot Nothing Then
            lblUltimoAggiornamento.Text = BellaTroObject.LastUpdate.ToShortDateString
        End If
        lblVersioneProgramma.Text = GetReleaseCorrente()

    End Sub

    Private Sub HyperlinkLabelControl1_Click(sender As Object, e As EventArgs)
        Try
            System.Diagnostics.Process.Start("http://www.vendor.example")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the first line of VERSION.DAT in the application folder, or an empty string if the
    ''' file is empty, missing or unreadable, since errors are swallowed.
    ''' </summary>
    Function GetReleaseCorrente() As String
        Dim line As String = ""
        Try
            ' Leggo il file e verifico se esiste una versione corrente
            Using currFile As StreamReader = New StreamReader(Path.Combine(ApplicationInfo.ApplicationDir, "VERSION.DAT"))
                ' The body returns on its first pass, so only one line is ever read.
                Do While currFile.Peek <> -1
                    line = currFile.ReadLine()
                    currFile.Close()
                    Return line
                Loop
            End Using
        Catch ex As Exception
        End Try
        Return line
    End Function

#End Region 'Ausiliary Procedure GUI

#Region "Events Handler"

    Private Sub btnApplica_Click(sender As Object, e As EventArgs) Handles btnApplica.Click
        ' Nothing is saved here, so applying just closes the form.
        Close()
    End Sub

    Private Sub FrmImpostazioni_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadForm()
    End Sub
#End Region
End Class
