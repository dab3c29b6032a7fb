<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UsrCtrlDownload
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ProgressBarControl1 = New DevExpress.XtraEditors.ProgressBarControl()
        Me.PictLogo = New DevExpress.XtraEditors.PictureEdit()
        Me.LblStatoDownload = New DevExpress.XtraEditors.LabelControl()
        CType(Me.ProgressBarControl1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictLogo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ProgressBarControl1
        '
        Me.ProgressBarControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBarControl1.EditValue = 30
        Me.ProgressBarControl1.Location = New System.Drawing.Point(54, 41)
        Me.ProgressBarControl1.Name = "ProgressBarControl1"
        Me.ProgressBarControl1.Properties.AllowFocused = False
        Me.ProgressBarControl1.Properties.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.UltraFlat
        Me.ProgressBarControl1.Properties.LookAndFeel.UseDefaultLookAndFeel = False
        Me.ProgressBarControl1.Properties.ProgressViewStyle = DevExpress.XtraEditors.Controls.ProgressViewStyle.Broken
        Me.ProgressBarControl1.Size = New System.Drawing.Size(93, 10)
        Me.ProgressBarControl1.TabIndex = 1
        '
        'PictLogo
        '
        Me.PictLogo.Location = New System.Drawing.Point(3, 3)
        Me.PictLogo.Margin = New System.Windows.Forms.Padding(0)
        Me.PictLogo.Name = "PictLogo"
        Me.PictLogo.Properties.AllowFocused = False
        Me.PictLogo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictLogo.Properties.ReadOnly = True
        Me.PictLogo.Properties.ShowCameraMenuItem = DevExpress.XtraEditors.Controls.CameraMenuItemVisibility.Auto
        Me.PictLogo.Properties.ShowMenu = False
        Me.PictLogo.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch
        Me.PictLogo.Size = New System.Drawing.Size(48, 48)
        Me.PictLogo.TabIndex = 2
        '
        'LblStatoDownload
        '
        Me.LblStatoDownload.Appearance.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.LblStatoDownload.Appearance.Options.UseFont = True
        Me.LblStatoDownload.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LblStatoDownload.Location = New System.Drawing.Point(54, 3)
        Me.LblStatoDownload.Name = "LblStatoDownload"
        Me.LblStatoDownload.Size = New System.Drawing.Size(6, 14)
        Me.LblStatoDownload.TabIndex = 3
        Me.LblStatoDownload.Text = "x"
        '
        'UsrCtrlDownload
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.Controls.Add(Me.LblStatoDownload)
        Me.Controls.Add(Me.PictLogo)
        Me.Controls.Add(Me.ProgressBarControl1)
        Me.Name = "UsrCtrlDownload"
        Me.Size = New System.Drawing.Size(150, 57)
        CType(Me.ProgressBarControl1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictLogo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ProgressBarControl1 As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents PictLogo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents LblStatoDownload As DevExpress.XtraEditors.LabelControl
End Class
