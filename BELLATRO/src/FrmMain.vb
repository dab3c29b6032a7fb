''' <summary>
''' Finestra principale: barra superiore, menu dei gruppi, elenco dei software e barra di stato.
''' </summary>
Public Class FrmMain

    ''' <summary>
    ''' Colore del testo sulle barre. Shared, because the bars read it while this form's own
    ''' controls are being built, before any instance exists.
    ''' </summary>
    Public Shared TextColorOnBar As Color = Color.White

    ''' <summary>Posizione e dimensione della finestra, salvate alla chiusura e ripristinate al Load.</summary>
    Public m_windowState As New PersistWindowState("FrmMain.xml")

    Public Sub New()
        InitializeComponent()

        ' The saved bounds live in the user's local folder, which must exist before the first save.
        ClsApplicationProcedure.CreateSpecialDir(Environment.SpecialFolder.LocalApplicationData, ApplicationInfo.Registro_utente)
        m_windowState.Parent = Me

        Text = Traduzione(ApplicationInfo.ApplicationTitleTraductionId)
        BackColor = Color_Zenbeto_Form
    End Sub

    Private Sub FrmMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Il menu seleziona il primo gruppo, che mostra i suoi software.
        ExcuteAction(EnumCommandMsg.UpdateDataGraphics)

        ' SINCRESTART relaunches the program with -resume to finish an interrupted update.
        If My.Application.CommandLineArgs.Contains("-resume") Then
            ClsAppManager.ResumeUpdate()
            ClsAppManager.CheckNewSincVersion()
        End If
    End Sub
End Class
