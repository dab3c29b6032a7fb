<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UsrCtrlTopBar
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
        Me.PictureLogoZenbeto = New DevExpress.XtraEditors.PictureEdit()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.BtnAnnullaAggiornamenti = New BELLATRO.UsrCtlButtonEx()
        Me.BtnInviaMail = New BELLATRO.UsrCtlButtonEx()
        Me.BtnRiavviaServizio = New BELLATRO.UsrCtlButtonEx()
        Me.BtnAvviaAggiornamenti = New BELLATRO.UsrCtlButtonEx()
        Me.BtnAggiornamenti = New BELLATRO.UsrCtlButtonEx()
        Me.BtnImpostazioni = New BELLATRO.UsrCtlButtonEx()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.PictureLogoZenbeto.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureLogoZenbeto
        '
        Me.PictureLogoZenbeto.Location = New System.Drawing.Point(2, 2)
        Me.PictureLogoZenbeto.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureLogoZenbeto.Name = "PictureLogoZenbeto"
        Me.PictureLogoZenbeto.Properties.AllowFocused = False
        Me.PictureLogoZenbeto.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictureLogoZenbeto.Properties.Appearance.Options.UseBackColor = True
        Me.PictureLogoZenbeto.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureLogoZenbeto.Properties.NullText = " "
        Me.PictureLogoZenbeto.Properties.ShowMenu = False
        Me.PictureLogoZenbeto.Properties.SvgImageSize = New System.Drawing.Size(200, 60)
        Me.PictureLogoZenbeto.Size = New System.Drawing.Size(48, 416)
        Me.PictureLogoZenbeto.StyleController = Me.LayoutControl1
        Me.PictureLogoZenbeto.TabIndex = 4
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.BtnAnnullaAggiornamenti)
        Me.LayoutControl1.Controls.Add(Me.BtnInviaMail)
        Me.LayoutControl1.Controls.Add(Me.BtnRiavviaServizio)
        Me.LayoutControl1.Controls.Add(Me.BtnAvviaAggiornamenti)
        Me.LayoutControl1.Controls.Add(Me.BtnAggiornamenti)
        Me.LayoutControl1.Controls.Add(Me.BtnImpostazioni)
        Me.LayoutControl1.Controls.Add(Me.PictureLogoZenbeto)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Nullable(Of System.Drawing.Rectangle)(New System.Drawing.Rectangle(566, 290, 650, 400))
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(1000, 420)
        Me.LayoutControl1.TabIndex = 5
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.EmptySpaceItem1, Me.LayoutControlItem2, Me.LayoutControlItem5, Me.LayoutControlItem6, Me.LayoutControlItem7, Me.LayoutControlItem4, Me.LayoutControlItem1, Me.LayoutControlItem8})
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(1000, 420)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(52, 0)
        Me.EmptySpaceItem1.MinSize = New System.Drawing.Size(104, 24)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(104, 420)
        Me.EmptySpaceItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.PictureLogoZenbeto
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(24, 24)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(52, 420)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'BtnAnnullaAggiornamenti
        '
        Me.BtnAnnullaAggiornamenti.Location = New System.Drawing.Point(158, 2)
        Me.BtnAnnullaAggiornamenti.MouseDownImage = Nothing
        Me.BtnAnnullaAggiornamenti.MouseEnterImage = Nothing
        Me.BtnAnnullaAggiornamenti.MouseLeaveImage = Nothing
        Me.BtnAnnullaAggiornamenti.Name = "BtnAnnullaAggiornamenti"
        Me.BtnAnnullaAggiornamenti.Size = New System.Drawing.Size(127, 22)
        Me.BtnAnnullaAggiornamenti.StyleController = Me.LayoutControl1
        Me.BtnAnnullaAggiornamenti.SvgImageSize = New System.Drawing.Size(0, 0)
        Me.BtnAnnullaAggiornamenti.SvgImageSizePressed = New System.Drawing.Size(0, 0)
        Me.BtnAnnullaAggiornamenti.TabIndex = 14
        Me.BtnAnnullaAggiornamenti.Text = "BtnAnnullaAggiornamenti"
        '
        'BtnInviaMail
        '
        Me.BtnInviaMail.Location = New System.Drawing.Point(688, 2)
        Me.BtnInviaMail.MouseDownImage = Nothing
        Me.BtnInviaMail.MouseEnterImage = Nothing
        Me.BtnInviaMail.MouseLeaveImage = Nothing
        Me.BtnInviaMail.Name = "BtnInviaMail"
        Me.BtnInviaMail.Size = New System.Drawing.Size(102, 22)
        Me.BtnInviaMail.StyleController = Me.LayoutControl1
        Me.BtnInviaMail.SvgImageSize = New System.Drawing.Size(0, 0)
        Me.BtnInviaMail.SvgImageSizePressed = New System.Drawing.Size(0, 0)
        Me.BtnInviaMail.TabIndex = 13
        Me.BtnInviaMail.Text = "BtnInviaMail"
        '
        'BtnRiavviaServizio
        '
        Me.BtnRiavviaServizio.Location = New System.Drawing.Point(289, 2)
        Me.BtnRiavviaServizio.MouseDownImage = Nothing
        Me.BtnRiavviaServizio.MouseEnterImage = Nothing
        Me.BtnRiavviaServizio.MouseLeaveImage = Nothing
        Me.BtnRiavviaServizio.Name = "BtnRiavviaServizio"
        Me.BtnRiavviaServizio.Size = New System.Drawing.Size(95, 22)
        Me.BtnRiavviaServizio.StyleController = Me.LayoutControl1
        Me.BtnRiavviaServizio.SvgImageSize = New System.Drawing.Size(0, 0)
        Me.BtnRiavviaServizio.SvgImageSizePressed = New System.Drawing.Size(0, 0)
        Me.BtnRiavviaServizio.TabIndex = 12
        Me.BtnRiavviaServizio.Text = "BtnRiavviaServizio"
        '
        'BtnAvviaAggiornamenti
        '
        Me.BtnAvviaAggiornamenti.Location = New System.Drawing.Point(499, 2)
        Me.BtnAvviaAggiornamenti.MouseDownImage = Nothing
        Me.BtnAvviaAggiornamenti.MouseEnterImage = Nothing
        Me.BtnAvviaAggiornamenti.MouseLeaveImage = Nothing
        Me.BtnAvviaAggiornamenti.Name = "BtnAvviaAggiornamenti"
        Me.BtnAvviaAggiornamenti.Size = New System.Drawing.Size(185, 22)
        Me.BtnAvviaAggiornamenti.StyleController = Me.LayoutControl1
        Me.BtnAvviaAggiornamenti.SvgImageSize = New System.Drawing.Size(0, 0)
        Me.BtnAvviaAggiornamenti.SvgImageSizePressed = New System.Drawing.Size(0, 0)
        Me.BtnAvviaAggiornamenti.TabIndex = 11
        Me.BtnAvviaAggiornamenti.Text = "BtnAvviaAggiornamenti"
        '
        'BtnAggiornamenti
        '
        Me.BtnAggiornamenti.Location = New System.Drawing.Point(388, 2)
        Me.BtnAggiornamenti.MouseDownImage = Nothing
        Me.BtnAggiornamenti.MouseEnterImage = Nothing
        Me.BtnAggiornamenti.MouseLeaveImage = Nothing
        Me.BtnAggiornamenti.Name = "BtnAggiornamenti"
        Me.BtnAggiornamenti.Size = New System.Drawing.Size(107, 22)
        Me.BtnAggiornamenti.StyleController = Me.LayoutControl1
        Me.BtnAggiornamenti.SvgImageSize = New System.Drawing.Size(0, 0)
        Me.BtnAggiornamenti.SvgImageSizePressed = New System.Drawing.Size(0, 0)
        Me.BtnAggiornamenti.TabIndex = 9
        Me.BtnAggiornamenti.Text = "BtnAggiornamenti"
        '
        'BtnImpostazioni
        '
        Me.BtnImpostazioni.Location = New System.Drawing.Point(794, 2)
        Me.BtnImpostazioni.MouseDownImage = Nothing
        Me.BtnImpostazioni.MouseEnterImage = Nothing
        Me.BtnImpostazioni.MouseLeaveImage = Nothing
        Me.BtnImpostazioni.Name = "BtnImpostazioni"
        Me.BtnImpostazioni.Size = New System.Drawing.Size(204, 22)
        Me.BtnImpostazioni.StyleController = Me.LayoutControl1
        Me.BtnImpostazioni.SvgImageSize = New System.Drawing.Size(0, 0)
        Me.BtnImpostazioni.SvgImageSizePressed = New System.Drawing.Size(0, 0)
        Me.BtnImpostazioni.TabIndex = 8
        Me.BtnImpostazioni.Text = "BtnImpostazioni"
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.BtnAggiornamenti
        Me.LayoutControlItem2.Location = New System.Drawing.Point(386, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(111, 420)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.BtnAvviaAggiornamenti
        Me.LayoutControlItem5.Location = New System.Drawing.Point(497, 0)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(189, 420)
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextVisible = False
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.BtnRiavviaServizio
        Me.LayoutControlItem6.Location = New System.Drawing.Point(287, 0)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(99, 420)
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextVisible = False
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.Control = Me.BtnInviaMail
        Me.LayoutControlItem7.Location = New System.Drawing.Point(686, 0)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Size = New System.Drawing.Size(106, 420)
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem7.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.BtnImpostazioni
        Me.LayoutControlItem4.Location = New System.Drawing.Point(792, 0)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(208, 420)
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextVisible = False
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.BtnAnnullaAggiornamenti
        Me.LayoutControlItem8.Location = New System.Drawing.Point(156, 0)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Size = New System.Drawing.Size(131, 420)
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.TextVisible = False
        '
        'UsrCtrlTopBar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.LayoutControl1)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "UsrCtrlTopBar"
        Me.Size = New System.Drawing.Size(1000, 420)
        CType(Me.PictureLogoZenbeto.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PictureLogoZenbeto As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents BtnAggiornamenti As UsrCtlButtonEx
    Friend WithEvents BtnImpostazioni As UsrCtlButtonEx
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents BtnInviaMail As UsrCtlButtonEx
    Friend WithEvents BtnRiavviaServizio As UsrCtlButtonEx
    Friend WithEvents BtnAvviaAggiornamenti As UsrCtlButtonEx
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents BtnAnnullaAggiornamenti As UsrCtlButtonEx
    Friend WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem
End Class
