<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMain
    Inherits DevExpress.XtraEditors.XtraForm

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.UsrCtrlSoftwareList1 = New BELLATRO.UsrCtrlSoftwareList()
        Me.UsrctrlMenu1 = New BELLATRO.UsrctrlMenu()
        Me.UsrCtrlBotBar1 = New BELLATRO.UsrCtrlBotBar()
        Me.UsrCtrlTopBar1 = New BELLATRO.UsrCtrlTopBar()
        Me.SuspendLayout()
        '
        'UsrCtrlSoftwareList1
        '
        Me.UsrCtrlSoftwareList1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsrCtrlSoftwareList1.Name = "UsrCtrlSoftwareList1"
        Me.UsrCtrlSoftwareList1.TabIndex = 3
        '
        'UsrctrlMenu1
        '
        Me.UsrctrlMenu1.Dock = System.Windows.Forms.DockStyle.Left
        Me.UsrctrlMenu1.Name = "UsrctrlMenu1"
        Me.UsrctrlMenu1.Size = New System.Drawing.Size(90, 560)
        Me.UsrctrlMenu1.TabIndex = 2
        '
        'UsrCtrlBotBar1
        '
        Me.UsrCtrlBotBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.UsrCtrlBotBar1.Name = "UsrCtrlBotBar1"
        Me.UsrCtrlBotBar1.Size = New System.Drawing.Size(1024, 70)
        Me.UsrCtrlBotBar1.TabIndex = 1
        '
        'UsrCtrlTopBar1
        '
        Me.UsrCtrlTopBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.UsrCtrlTopBar1.Name = "UsrCtrlTopBar1"
        Me.UsrCtrlTopBar1.Size = New System.Drawing.Size(1024, 62)
        Me.UsrCtrlTopBar1.TabIndex = 0
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1024, 692)
        Me.Controls.Add(Me.UsrCtrlSoftwareList1)
        Me.Controls.Add(Me.UsrctrlMenu1)
        Me.Controls.Add(Me.UsrCtrlBotBar1)
        Me.Controls.Add(Me.UsrCtrlTopBar1)
        Me.MinimumSize = New System.Drawing.Size(640, 480)
        Me.Name = "FrmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FrmMain"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents UsrCtrlTopBar1 As BELLATRO.UsrCtrlTopBar
    Friend WithEvents UsrCtrlBotBar1 As BELLATRO.UsrCtrlBotBar
    Friend WithEvents UsrctrlMenu1 As BELLATRO.UsrctrlMenu
    Friend WithEvents UsrCtrlSoftwareList1 As BELLATRO.UsrCtrlSoftwareList
End Class
