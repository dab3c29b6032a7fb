<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
    Inherits DevExpress.XtraEditors.XtraForm

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form.
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form.
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettings))
        Me.TxtAlternatePatchDir = New DevExpress.XtraEditors.TextEdit()
        Me.ClsApplicationSettingsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.cmdOpenDirDialog = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnLoadUpdate = New DevExpress.XtraEditors.SimpleButton()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.BtnOptionUpdate1 = New DevExpress.XtraEditors.CheckEdit()
        Me.BtnOptionUpdate2 = New DevExpress.XtraEditors.CheckEdit()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.BtnOk = New DevExpress.XtraEditors.SimpleButton()
        Me.ChkVisualizzaInstallati = New DevExpress.XtraEditors.CheckEdit()
        Me.cmdOpenDirDialog_2 = New DevExpress.XtraEditors.SimpleButton()
        Me.TxtDownloadPatchDir = New DevExpress.XtraEditors.TextEdit()
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        Me.LblDownloadPatchDir = New DevExpress.XtraEditors.LabelControl()
        Me.PanelControl3 = New DevExpress.XtraEditors.PanelControl()
        Me.PanelControl4 = New DevExpress.XtraEditors.PanelControl()
        Me.LblDownloadAlternateDir = New DevExpress.XtraEditors.LabelControl()
        Me.UsrctlDownload1 = New BELLATRO.usrctlDownload()
        CType(Me.TxtAlternatePatchDir.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClsApplicationSettingsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BtnOptionUpdate1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BtnOptionUpdate2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.ChkVisualizzaInstallati.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtDownloadPatchDir.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl2.SuspendLayout()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl3.SuspendLayout()
        CType(Me.PanelControl4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl4.SuspendLayout()
        Me.SuspendLayout()
        '
        'TxtAlternatePatchDir
        '
        Me.TxtAlternatePatchDir.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.ClsApplicationSettingsBindingSource, "AlternatePatchDir", True))
        Me.TxtAlternatePatchDir.Location = New System.Drawing.Point(4, 24)
        Me.TxtAlternatePatchDir.Name = "TxtAlternatePatchDir"
        Me.TxtAlternatePatchDir.Size = New System.Drawing.Size(320, 20)
        Me.TxtAlternatePatchDir.TabIndex = 1
        '
        'ClsApplicationSettingsBindingSource
        '
        Me.ClsApplicationSettingsBindingSource.DataSource = GetType(ClsApplicationSettings)
        '
        'cmdOpenDirDialog
        '
        Me.cmdOpenDirDialog.Location = New System.Drawing.Point(328, 24)
        Me.cmdOpenDirDialog.Name = "cmdOpenDirDialog"
        Me.cmdOpenDirDialog.Size = New System.Drawing.Size(48, 20)
        Me.cmdOpenDirDialog.TabIndex = 2
        Me.cmdOpenDirDialog.Text = "..."
        '
        'BtnLoadUpdate
        '
        Me.BtnLoadUpdate.Location = New System.Drawing.Point(4, 52)
        Me.BtnLoadUpdate.Name = "BtnLoadUpdate"
        Me.BtnLoadUpdate.Size = New System.Drawing.Size(184, 20)
        Me.BtnLoadUpdate.TabIndex = 5
        Me.BtnLoadUpdate.Text = "Download"
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.RootFolder = System.Environment.SpecialFolder.MyComputer
        '
        'BtnOptionUpdate1
        '
        Me.BtnOptionUpdate1.Location = New System.Drawing.Point(4, 4)
        Me.BtnOptionUpdate1.Name = "BtnOptionUpdate1"
        Me.BtnOptionUpdate1.Properties.Appearance.ForeColor = System.Drawing.Color.White
        Me.BtnOptionUpdate1.Properties.Appearance.Options.UseForeColor = True
        Me.BtnOptionUpdate1.Properties.Caption = "Scarica e aggiorna direttamente i software ZENBETO"
        Me.BtnOptionUpdate1.Properties.CheckStyle = CType(-1, DevExpress.XtraEditors.Controls.CheckStyles)
        Me.BtnOptionUpdate1.Properties.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
        Me.BtnOptionUpdate1.Properties.LookAndFeel.UseDefaultLookAndFeel = False
        Me.BtnOptionUpdate1.Properties.RadioGroupIndex = 1
        Me.BtnOptionUpdate1.Properties.ValueChecked = "DOWNLOAD"
        Me.BtnOptionUpdate1.Size = New System.Drawing.Size(372, 18)
        Me.BtnOptionUpdate1.TabIndex = 6
        Me.BtnOptionUpdate1.TabStop = False
        '
        'BtnOptionUpdate2
        '
        Me.BtnOptionUpdate2.Location = New System.Drawing.Point(4, 24)
        Me.BtnOptionUpdate2.Name = "BtnOptionUpdate2"
        Me.BtnOptionUpdate2.Properties.Appearance.ForeColor = System.Drawing.Color.White
        Me.BtnOptionUpdate2.Properties.Appearance.Options.UseForeColor = True
        Me.BtnOptionUpdate2.Properties.Caption = "Applica aggiornamenti dalla cartella"
        Me.BtnOptionUpdate2.Properties.CheckStyle = CType(-1, DevExpress.XtraEditors.Controls.CheckStyles)
        Me.BtnOptionUpdate2.Properties.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
        Me.BtnOptionUpdate2.Properties.LookAndFeel.UseDefaultLookAndFeel = False
        Me.BtnOptionUpdate2.Properties.RadioGroupIndex = 1
        Me.BtnOptionUpdate2.Properties.ValueChecked = "COPY"
        Me.BtnOptionUpdate2.Size = New System.Drawing.Size(372, 18)
        Me.BtnOptionUpdate2.TabIndex = 7
        Me.BtnOptionUpdate2.TabStop = False
        '
        'PanelControl1
        '
        Me.PanelControl1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(49, Byte), Integer))
        Me.PanelControl1.Appearance.Options.UseBackColor = True
        Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl1.Controls.Add(Me.BtnOk)
        Me.PanelControl1.Controls.Add(Me.BtnOptionUpdate1)
        Me.PanelControl1.Controls.Add(Me.BtnOptionUpdate2)
        Me.PanelControl1.Location = New System.Drawing.Point(4, 36)
        Me.PanelControl1.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
        Me.PanelControl1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(384, 48)
        Me.PanelControl1.TabIndex = 8
        '
        'BtnOk
        '
        Me.BtnOk.Location = New System.Drawing.Point(323, 22)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(53, 20)
        Me.BtnOk.TabIndex = 11
        Me.BtnOk.Text = "Download"
        '
        'ChkVisualizzaInstallati
        '
        Me.ChkVisualizzaInstallati.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.ClsApplicationSettingsBindingSource, "ShowOnlyInstalled", True))
        Me.ChkVisualizzaInstallati.Location = New System.Drawing.Point(4, 4)
        Me.ChkVisualizzaInstallati.Name = "ChkVisualizzaInstallati"
        Me.ChkVisualizzaInstallati.Properties.Appearance.ForeColor = System.Drawing.Color.White
        Me.ChkVisualizzaInstallati.Properties.Appearance.Options.UseForeColor = True
        Me.ChkVisualizzaInstallati.Properties.Caption = "Visualizza Tutti i Software"
        Me.ChkVisualizzaInstallati.Properties.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
        Me.ChkVisualizzaInstallati.Properties.LookAndFeel.UseDefaultLookAndFeel = False
        Me.ChkVisualizzaInstallati.Size = New System.Drawing.Size(372, 18)
        Me.ChkVisualizzaInstallati.TabIndex = 9
        '
        'cmdOpenDirDialog_2
        '
        Me.cmdOpenDirDialog_2.Location = New System.Drawing.Point(328, 28)
        Me.cmdOpenDirDialog_2.Name = "cmdOpenDirDialog_2"
        Me.cmdOpenDirDialog_2.Size = New System.Drawing.Size(48, 20)
        Me.cmdOpenDirDialog_2.TabIndex = 9
        Me.cmdOpenDirDialog_2.Text = "..."
        '
        'TxtDownloadPatchDir
        '
        Me.TxtDownloadPatchDir.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.ClsApplicationSettingsBindingSource, "DownloadPatchDir", True))
        Me.TxtDownloadPatchDir.Location = New System.Drawing.Point(4, 28)
        Me.TxtDownloadPatchDir.Name = "TxtDownloadPatchDir"
        Me.TxtDownloadPatchDir.Size = New System.Drawing.Size(320, 20)
        Me.TxtDownloadPatchDir.TabIndex = 8
        '
        'PanelControl2
        '
        Me.PanelControl2.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(49, Byte), Integer))
        Me.PanelControl2.Appearance.Options.UseBackColor = True
        Me.PanelControl2.Controls.Add(Me.LblDownloadPatchDir)
        Me.PanelControl2.Controls.Add(Me.BtnLoadUpdate)
        Me.PanelControl2.Controls.Add(Me.cmdOpenDirDialog_2)
        Me.PanelControl2.Controls.Add(Me.TxtDownloadPatchDir)
        Me.PanelControl2.Location = New System.Drawing.Point(4, 88)
        Me.PanelControl2.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
        Me.PanelControl2.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PanelControl2.Name = "PanelControl2"
        Me.PanelControl2.Size = New System.Drawing.Size(384, 76)
        Me.PanelControl2.TabIndex = 10
        '
        'LblDownloadPatchDir
        '
        Me.LblDownloadPatchDir.Appearance.ForeColor = System.Drawing.Color.White
        Me.LblDownloadPatchDir.Location = New System.Drawing.Point(8, 8)
        Me.LblDownloadPatchDir.Name = "LblDownloadPatchDir"
        Me.LblDownloadPatchDir.Size = New System.Drawing.Size(113, 13)
        Me.LblDownloadPatchDir.TabIndex = 10
        Me.LblDownloadPatchDir.Text = "Cartella Aggiornamenti:"
        '
        'PanelControl3
        '
        Me.PanelControl3.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(49, Byte), Integer))
        Me.PanelControl3.Appearance.Options.UseBackColor = True
        Me.PanelControl3.Controls.Add(Me.ChkVisualizzaInstallati)
        Me.PanelControl3.Location = New System.Drawing.Point(4, 4)
        Me.PanelControl3.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
        Me.PanelControl3.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PanelControl3.Name = "PanelControl3"
        Me.PanelControl3.Size = New System.Drawing.Size(384, 28)
        Me.PanelControl3.TabIndex = 11
        '
        'PanelControl4
        '
        Me.PanelControl4.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(49, Byte), Integer))
        Me.PanelControl4.Appearance.Options.UseBackColor = True
        Me.PanelControl4.Controls.Add(Me.LblDownloadAlternateDir)
        Me.PanelControl4.Controls.Add(Me.TxtAlternatePatchDir)
        Me.PanelControl4.Controls.Add(Me.cmdOpenDirDialog)
        Me.PanelControl4.Location = New System.Drawing.Point(5, 172)
        Me.PanelControl4.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
        Me.PanelControl4.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PanelControl4.Name = "PanelControl4"
        Me.PanelControl4.Size = New System.Drawing.Size(384, 52)
        Me.PanelControl4.TabIndex = 12
        '
        'LblDownloadAlternateDir
        '
        Me.LblDownloadAlternateDir.Appearance.ForeColor = System.Drawing.Color.White
        Me.LblDownloadAlternateDir.Location = New System.Drawing.Point(4, 4)
        Me.LblDownloadAlternateDir.Name = "LblDownloadAlternateDir"
        Me.LblDownloadAlternateDir.Size = New System.Drawing.Size(113, 13)
        Me.LblDownloadAlternateDir.TabIndex = 11
        Me.LblDownloadAlternateDir.Text = "Cartella Aggiornamenti:"
        '
        'UsrctlDownload1
        '
        Me.UsrctlDownload1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.UsrctlDownload1.Appearance.Options.UseBackColor = True
        Me.UsrctlDownload1.CurrentVersion = Nothing
        Me.UsrctlDownload1.DownloadDestination = Nothing
        Me.UsrctlDownload1.HttpFileName = Nothing
        Me.UsrctlDownload1.ListaVersioni = Nothing
        Me.UsrctlDownload1.Location = New System.Drawing.Point(4, 232)
        Me.UsrctlDownload1.Name = "UsrctlDownload1"
        Me.UsrctlDownload1.SaveFilename = Nothing
        Me.UsrctlDownload1.Size = New System.Drawing.Size(384, 68)
        Me.UsrctlDownload1.TabIndex = 4
        Me.UsrctlDownload1.UrlSource = Nothing
        '
        'frmSettings
        '
        Me.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(2, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(49, Byte), Integer))
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(394, 378)
        Me.Controls.Add(Me.PanelControl4)
        Me.Controls.Add(Me.PanelControl3)
        Me.Controls.Add(Me.PanelControl1)
        Me.Controls.Add(Me.UsrctlDownload1)
        Me.Controls.Add(Me.PanelControl2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.LookAndFeel.SkinName = "iMaginary"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "44"
        CType(Me.TxtAlternatePatchDir.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClsApplicationSettingsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BtnOptionUpdate1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BtnOptionUpdate2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.ChkVisualizzaInstallati.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtDownloadPatchDir.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl2.ResumeLayout(False)
        Me.PanelControl2.PerformLayout()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl3.ResumeLayout(False)
        CType(Me.PanelControl4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl4.ResumeLayout(False)
        Me.PanelControl4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TxtAlternatePatchDir As DevExpress.XtraEditors.TextEdit
    Friend WithEvents cmdOpenDirDialog As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ClsApplicationSettingsBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents UsrctlDownload1 As usrctlDownload
    Friend WithEvents BtnLoadUpdate As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents BtnOptionUpdate1 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents BtnOptionUpdate2 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents cmdOpenDirDialog_2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents TxtDownloadPatchDir As DevExpress.XtraEditors.TextEdit
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LblDownloadPatchDir As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ChkVisualizzaInstallati As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents PanelControl3 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControl4 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LblDownloadAlternateDir As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BtnOk As DevExpress.XtraEditors.SimpleButton
End Class
