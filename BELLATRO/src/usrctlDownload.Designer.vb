<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrctlDownload
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblDownloadedSize = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lblFileSize = New System.Windows.Forms.Label()
        Me.LblSpeedValue = New System.Windows.Forms.Label()
        Me.LblDownloadingFile = New System.Windows.Forms.Label()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.pictSoftware = New DevExpress.XtraEditors.PictureEdit()
        CType(Me.pictSoftware.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Enabled = False
        Me.btnCancel.Location = New System.Drawing.Point(516, 30)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(58, 21)
        Me.btnCancel.TabIndex = 21
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblDownloadedSize
        '
        Me.lblDownloadedSize.AutoSize = True
        Me.lblDownloadedSize.ForeColor = System.Drawing.Color.White
        Me.lblDownloadedSize.Location = New System.Drawing.Point(84, 20)
        Me.lblDownloadedSize.Name = "lblDownloadedSize"
        Me.lblDownloadedSize.Size = New System.Drawing.Size(46, 13)
        Me.lblDownloadedSize.TabIndex = 20
        Me.lblDownloadedSize.Text = "             "
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(8, 36)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(506, 12)
        Me.ProgressBar1.TabIndex = 19
        '
        'lblFileSize
        '
        Me.lblFileSize.AutoSize = True
        Me.lblFileSize.Location = New System.Drawing.Point(-65, 148)
        Me.lblFileSize.Name = "lblFileSize"
        Me.lblFileSize.Size = New System.Drawing.Size(48, 13)
        Me.lblFileSize.TabIndex = 18
        Me.lblFileSize.Text = "File size:"
        '
        'LblSpeedValue
        '
        Me.LblSpeedValue.AutoSize = True
        Me.LblSpeedValue.ForeColor = System.Drawing.Color.White
        Me.LblSpeedValue.Location = New System.Drawing.Point(8, 52)
        Me.LblSpeedValue.Name = "LblSpeedValue"
        Me.LblSpeedValue.Size = New System.Drawing.Size(43, 13)
        Me.LblSpeedValue.TabIndex = 17
        Me.LblSpeedValue.Text = "            "
        '
        'LblDownloadingFile
        '
        Me.LblDownloadingFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblDownloadingFile.AutoSize = True
        Me.LblDownloadingFile.ForeColor = System.Drawing.Color.White
        Me.LblDownloadingFile.Location = New System.Drawing.Point(84, 3)
        Me.LblDownloadingFile.Name = "LblDownloadingFile"
        Me.LblDownloadingFile.Size = New System.Drawing.Size(43, 13)
        Me.LblDownloadingFile.TabIndex = 16
        Me.LblDownloadingFile.Text = "            "
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'pictSoftware
        '
        Me.pictSoftware.Location = New System.Drawing.Point(8, 0)
        Me.pictSoftware.Margin = New System.Windows.Forms.Padding(0)
        Me.pictSoftware.Name = "pictSoftware"
        Me.pictSoftware.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pictSoftware.Properties.NullText = " "
        Me.pictSoftware.Properties.ReadOnly = True
        Me.pictSoftware.Properties.ShowMenu = False
        Me.pictSoftware.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch
        Me.pictSoftware.Size = New System.Drawing.Size(67, 34)
        Me.pictSoftware.TabIndex = 23
        '
        'usrctlDownload
        '
        Me.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pictSoftware)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblDownloadedSize)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.lblFileSize)
        Me.Controls.Add(Me.LblSpeedValue)
        Me.Controls.Add(Me.LblDownloadingFile)
        Me.Name = "usrctlDownload"
        Me.Size = New System.Drawing.Size(582, 72)
        CType(Me.pictSoftware.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblDownloadedSize As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblFileSize As System.Windows.Forms.Label
    Friend WithEvents LblSpeedValue As System.Windows.Forms.Label
    Friend WithEvents LblDownloadingFile As System.Windows.Forms.Label
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents pictSoftware As DevExpress.XtraEditors.PictureEdit

End Class
