<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmImpostazioni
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

    'Richiesto da Progettazione Windows Form.
    'Può essere modificato in Progettazione Windows Form.  
    'Non modificarlo nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.lblUltimoAggiornamento = New DevExpress.XtraEditors.LabelControl()
        Me.lblVersioneProgramma = New DevExpress.XtraEditors.LabelControl()
        Me.btnApplica = New DevExpress.XtraEditors.SimpleButton()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlGruppo = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutTextVersioneProgramma = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutTextUltimoAggiornamento = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGruppo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutTextVersioneProgramma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutTextUltimoAggiornamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.lblUltimoAggiornamento)
        Me.LayoutControl1.Controls.Add(Me.lblVersioneProgramma)
        Me.LayoutControl1.Controls.Add(Me.btnApplica)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.HiddenItems.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem6})
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(580, 360, 511, 653)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(274, 85)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'lblUltimoAggiornamento
        '
        Me.lblUltimoAggiornamento.Location = New System.Drawing.Point(134, 52)
        Me.lblUltimoAggiornamento.Name = "lblUltimoAggiornamento"
        Me.lblUltimoAggiornamento.Size = New System.Drawing.Size(62, 13)
        Me.lblUltimoAggiornamento.StyleController = Me.LayoutControl1
        Me.lblUltimoAggiornamento.TabIndex = 12
        Me.lblUltimoAggiornamento.Text = "xx.xxx.xxxx"
        '
        'lblVersioneProgramma
        '
        Me.lblVersioneProgramma.Location = New System.Drawing.Point(134, 35)
        Me.lblVersioneProgramma.Name = "lblVersioneProgramma"
        Me.lblVersioneProgramma.Size = New System.Drawing.Size(62, 13)
        Me.lblVersioneProgramma.StyleController = Me.LayoutControl1
        Me.lblVersioneProgramma.TabIndex = 11
        Me.lblVersioneProgramma.Text = "xx.xxx.xxxx"
        '
        'btnApplica
        '
        Me.btnApplica.Location = New System.Drawing.Point(262, 89)
        Me.btnApplica.Name = "btnApplica"
        Me.btnApplica.Size = New System.Drawing.Size(112, 22)
        Me.btnApplica.StyleController = Me.LayoutControl1
        Me.btnApplica.TabIndex = 9
        Me.btnApplica.Text = "-Applica"
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.btnApplica
        Me.LayoutControlItem6.Location = New System.Drawing.Point(260, 87)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(116, 27)
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextVisible = False
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGruppo})
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(325, 101)
        Me.LayoutControlGroup1.Spacing = New DevExpress.XtraLayout.Utils.Padding(3, 3, 3, 3)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlGruppo
        '
        Me.LayoutControlGruppo.GroupStyle = DevExpress.Utils.GroupStyle.Title
        Me.LayoutControlGruppo.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutTextVersioneProgramma, Me.LayoutTextUltimoAggiornamento})
        Me.LayoutControlGruppo.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGruppo.Name = "LayoutControlGruppo"
        Me.LayoutControlGruppo.Padding = New DevExpress.XtraLayout.Utils.Padding(3, 3, 3, 3)
        Me.LayoutControlGruppo.Size = New System.Drawing.Size(325, 101)
        Me.LayoutControlGruppo.Spacing = New DevExpress.XtraLayout.Utils.Padding(10, 10, 10, 10)
        Me.LayoutControlGruppo.Text = "- Info:"
        '
        'LayoutTextVersioneProgramma
        '
        Me.LayoutTextVersioneProgramma.Control = Me.lblVersioneProgramma
        Me.LayoutTextVersioneProgramma.Location = New System.Drawing.Point(0, 0)
        Me.LayoutTextVersioneProgramma.Name = "LayoutTextVersioneProgramma"
        Me.LayoutTextVersioneProgramma.Size = New System.Drawing.Size(246, 17)
        Me.LayoutTextVersioneProgramma.Text = "xVersione Programma:"
        Me.LayoutTextVersioneProgramma.TextSize = New System.Drawing.Size(115, 13)
        '
        'LayoutTextUltimoAggiornamento
        '
        Me.LayoutTextUltimoAggiornamento.Control = Me.lblUltimoAggiornamento
        Me.LayoutTextUltimoAggiornamento.Location = New System.Drawing.Point(0, 17)
        Me.LayoutTextUltimoAggiornamento.Name = "LayoutTextUltimoAggiornamento"
        Me.LayoutTextUltimoAggiornamento.Size = New System.Drawing.Size(246, 21)
        Me.LayoutTextUltimoAggiornamento.Text = "xUltimo Aggiornamento:"
        Me.LayoutTextUltimoAggiornamento.TextSize = New System.Drawing.Size(115, 13)
        '
        'FrmImpostazioni
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(274, 85)
        Me.Controls.Add(Me.LayoutControl1)
        Me.FormBorderEffect = DevExpress.XtraEditors.FormBorderEffect.Shadow
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmImpostazioni"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmImpostazioni"
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGruppo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutTextVersioneProgramma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutTextUltimoAggiornamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lblUltimoAggiornamento As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblVersioneProgramma As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnApplica As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlGruppo As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutTextVersioneProgramma As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutTextUltimoAggiornamento As DevExpress.XtraLayout.LayoutControlItem
End Class
