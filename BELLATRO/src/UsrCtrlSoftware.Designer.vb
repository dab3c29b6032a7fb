<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UsrCtrlSoftware
    Inherits DevExpress.XtraEditors.XtraUserControl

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
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.SoftwareAzione = New BELLATRO.UsrCtllargeButton()
        Me.BtnSoftwareVideocorso = New BELLATRO.UsrCtlButtonEx()
        Me.BtnSoftwareManuale = New BELLATRO.UsrCtlButtonEx()
        Me.BtnSoftwareDettagli = New BELLATRO.UsrCtlButtonEx()
        Me.SoftwareLastVersionValue = New DevExpress.XtraEditors.LabelControl()
        Me.SoftwareLastVersionLabel = New DevExpress.XtraEditors.LabelControl()
        Me.CheckEdit1 = New DevExpress.XtraEditors.CheckEdit()
        Me.SoftwareTitle = New DevExpress.XtraEditors.LabelControl()
        Me.SoftwareDescription = New DevExpress.XtraEditors.LabelControl()
        Me.SoftwareActualVersionValue = New DevExpress.XtraEditors.LabelControl()
        Me.SoftwareImage = New DevExpress.XtraEditors.PictureEdit()
        Me.SoftwareActualVersionLabel = New DevExpress.XtraEditors.LabelControl()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlGroup2 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.SimpleSeparator1 = New DevExpress.XtraLayout.SimpleSeparator()
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem10 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem11 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem12 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.CheckEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SoftwareImage.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SimpleSeparator1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.SoftwareAzione)
        Me.LayoutControl1.Controls.Add(Me.BtnSoftwareVideocorso)
        Me.LayoutControl1.Controls.Add(Me.BtnSoftwareManuale)
        Me.LayoutControl1.Controls.Add(Me.BtnSoftwareDettagli)
        Me.LayoutControl1.Controls.Add(Me.SoftwareLastVersionValue)
        Me.LayoutControl1.Controls.Add(Me.SoftwareLastVersionLabel)
        Me.LayoutControl1.Controls.Add(Me.CheckEdit1)
        Me.LayoutControl1.Controls.Add(Me.SoftwareTitle)
        Me.LayoutControl1.Controls.Add(Me.SoftwareDescription)
        Me.LayoutControl1.Controls.Add(Me.SoftwareActualVersionValue)
        Me.LayoutControl1.Controls.Add(Me.SoftwareImage)
        Me.LayoutControl1.Controls.Add(Me.SoftwareActualVersionLabel)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(641, 535, 650, 400)
        Me.LayoutControl1.OptionsView.ItemBorderColor = System.Drawing.Color.Empty
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(360, 200)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'SoftwareAzione
        '
        Me.SoftwareAzione.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.SoftwareAzione.Appearance.Options.UseBackColor = True
        Me.SoftwareAzione.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SoftwareAzione.HoveredForeColor = System.Drawing.Color.White
        Me.SoftwareAzione.ImageType = BELLATRO.UsrCtllargeButton.EnumImageType.Nessuna
        Me.SoftwareAzione.Location = New System.Drawing.Point(264, 139)
        Me.SoftwareAzione.Name = "SoftwareAzione"
        Me.SoftwareAzione.PressedBackColor = System.Drawing.Color.White
        Me.SoftwareAzione.Size = New System.Drawing.Size(90, 39)
        Me.SoftwareAzione.TabIndex = 15
        Me.SoftwareAzione.TextForeColor = System.Drawing.Color.White
        '
        'BtnSoftwareVideocorso
        '
        Me.BtnSoftwareVideocorso.ImageOptions.SvgImageSize = New System.Drawing.Size(28, 28)
        Me.BtnSoftwareVideocorso.Location = New System.Drawing.Point(173, 131)
        Me.BtnSoftwareVideocorso.MouseDownImage = Nothing
        Me.BtnSoftwareVideocorso.MouseEnterImage = Nothing
        Me.BtnSoftwareVideocorso.MouseLeaveImage = Nothing
        Me.BtnSoftwareVideocorso.Name = "BtnSoftwareVideocorso"
        Me.BtnSoftwareVideocorso.Size = New System.Drawing.Size(77, 47)
        Me.BtnSoftwareVideocorso.StyleController = Me.LayoutControl1
        Me.BtnSoftwareVideocorso.SvgImageSize = New System.Drawing.Size(28, 28)
        Me.BtnSoftwareVideocorso.SvgImageSizePressed = New System.Drawing.Size(0, 0)
        Me.BtnSoftwareVideocorso.TabIndex = 14
        Me.BtnSoftwareVideocorso.Text = "SimpleButton1"
        '
        'BtnSoftwareManuale
        '
        Me.BtnSoftwareManuale.ImageOptions.SvgImageSize = New System.Drawing.Size(28, 28)
        Me.BtnSoftwareManuale.Location = New System.Drawing.Point(92, 131)
        Me.BtnSoftwareManuale.MouseDownImage = Nothing
        Me.BtnSoftwareManuale.MouseEnterImage = Nothing
        Me.BtnSoftwareManuale.MouseLeaveImage = Nothing
        Me.BtnSoftwareManuale.Name = "BtnSoftwareManuale"
        Me.BtnSoftwareManuale.Size = New System.Drawing.Size(77, 47)
        Me.BtnSoftwareManuale.StyleController = Me.LayoutControl1
        Me.BtnSoftwareManuale.SvgImageSize = New System.Drawing.Size(28, 28)
        Me.BtnSoftwareManuale.SvgImageSizePressed = New System.Drawing.Size(0, 0)
        Me.BtnSoftwareManuale.TabIndex = 13
        Me.BtnSoftwareManuale.Text = "SimpleButton1"
        '
        'BtnSoftwareDettagli
        '
        Me.BtnSoftwareDettagli.ImageOptions.SvgImageSize = New System.Drawing.Size(28, 28)
        Me.BtnSoftwareDettagli.Location = New System.Drawing.Point(11, 131)
        Me.BtnSoftwareDettagli.MouseDownImage = Nothing
        Me.BtnSoftwareDettagli.MouseEnterImage = Nothing
        Me.BtnSoftwareDettagli.MouseLeaveImage = Nothing
        Me.BtnSoftwareDettagli.Name = "BtnSoftwareDettagli"
        Me.BtnSoftwareDettagli.Size = New System.Drawing.Size(77, 47)
        Me.BtnSoftwareDettagli.StyleController = Me.LayoutControl1
        Me.BtnSoftwareDettagli.SvgImageSize = New System.Drawing.Size(28, 28)
        Me.BtnSoftwareDettagli.SvgImageSizePressed = New System.Drawing.Size(0, 0)
        Me.BtnSoftwareDettagli.TabIndex = 12
        Me.BtnSoftwareDettagli.Text = "SimpleButton1"
        '
        'SoftwareLastVersionValue
        '
        Me.SoftwareLastVersionValue.Appearance.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.SoftwareLastVersionValue.Appearance.Options.UseFont = True
        Me.SoftwareLastVersionValue.Location = New System.Drawing.Point(131, 112)
        Me.SoftwareLastVersionValue.Name = "SoftwareLastVersionValue"
        Me.SoftwareLastVersionValue.Size = New System.Drawing.Size(79, 15)
        Me.SoftwareLastVersionValue.StyleController = Me.LayoutControl1
        Me.SoftwareLastVersionValue.TabIndex = 11
        Me.SoftwareLastVersionValue.Text = "LabelControl2"
        '
        'SoftwareLastVersionLabel
        '
        Me.SoftwareLastVersionLabel.Appearance.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.SoftwareLastVersionLabel.Appearance.Options.UseFont = True
        Me.SoftwareLastVersionLabel.Location = New System.Drawing.Point(11, 112)
        Me.SoftwareLastVersionLabel.Name = "SoftwareLastVersionLabel"
        Me.SoftwareLastVersionLabel.Size = New System.Drawing.Size(116, 13)
        Me.SoftwareLastVersionLabel.StyleController = Me.LayoutControl1
        Me.SoftwareLastVersionLabel.TabIndex = 10
        Me.SoftwareLastVersionLabel.Text = "xLabelControl1"
        '
        'CheckEdit1
        '
        Me.CheckEdit1.AutoSizeInLayoutControl = True
        Me.CheckEdit1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CheckEdit1.Location = New System.Drawing.Point(335, 11)
        Me.CheckEdit1.Name = "CheckEdit1"
        Me.CheckEdit1.Properties.Caption = ""
        Me.CheckEdit1.Size = New System.Drawing.Size(19, 19)
        Me.CheckEdit1.StyleController = Me.LayoutControl1
        Me.CheckEdit1.TabIndex = 9
        '
        'SoftwareTitle
        '
        Me.SoftwareTitle.Appearance.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SoftwareTitle.Appearance.Options.UseFont = True
        Me.SoftwareTitle.Location = New System.Drawing.Point(76, 11)
        Me.SoftwareTitle.Name = "SoftwareTitle"
        Me.SoftwareTitle.Size = New System.Drawing.Size(131, 22)
        Me.SoftwareTitle.StyleController = Me.LayoutControl1
        Me.SoftwareTitle.TabIndex = 8
        Me.SoftwareTitle.Text = "LabelControl1"
        '
        'SoftwareDescription
        '
        Me.SoftwareDescription.Appearance.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.SoftwareDescription.Appearance.Options.UseFont = True
        Me.SoftwareDescription.Appearance.Options.UseTextOptions = True
        Me.SoftwareDescription.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.SoftwareDescription.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.SoftwareDescription.Location = New System.Drawing.Point(76, 35)
        Me.SoftwareDescription.Name = "SoftwareDescription"
        Me.SoftwareDescription.Size = New System.Drawing.Size(278, 45)
        Me.SoftwareDescription.StyleController = Me.LayoutControl1
        Me.SoftwareDescription.TabIndex = 7
        Me.SoftwareDescription.Text = "..Definizione del ""Livello prestazionale"" dell'impianto elettrico in appartamenti " &
    "secondo la norma CEI 64-8"
        '
        'SoftwareActualVersionValue
        '
        Me.SoftwareActualVersionValue.Appearance.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.SoftwareActualVersionValue.Appearance.Options.UseFont = True
        Me.SoftwareActualVersionValue.Location = New System.Drawing.Point(131, 93)
        Me.SoftwareActualVersionValue.Name = "SoftwareActualVersionValue"
        Me.SoftwareActualVersionValue.Size = New System.Drawing.Size(79, 15)
        Me.SoftwareActualVersionValue.StyleController = Me.LayoutControl1
        Me.SoftwareActualVersionValue.TabIndex = 6
        Me.SoftwareActualVersionValue.Text = "LabelControl2"
        '
        'SoftwareImage
        '
        Me.SoftwareImage.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.SoftwareImage.Location = New System.Drawing.Point(11, 11)
        Me.SoftwareImage.Margin = New System.Windows.Forms.Padding(0)
        Me.SoftwareImage.Name = "SoftwareImage"
        Me.SoftwareImage.Properties.AllowFocused = False
        Me.SoftwareImage.Properties.Appearance.BorderColor = System.Drawing.Color.DarkGray
        Me.SoftwareImage.Properties.Appearance.Options.UseBorderColor = True
        Me.SoftwareImage.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.SoftwareImage.Properties.Padding = New System.Windows.Forms.Padding(2)
        Me.SoftwareImage.Properties.ShowCameraMenuItem = DevExpress.XtraEditors.Controls.CameraMenuItemVisibility.Auto
        Me.SoftwareImage.Properties.ShowMenu = False
        Me.SoftwareImage.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch
        Me.SoftwareImage.Size = New System.Drawing.Size(61, 61)
        Me.SoftwareImage.StyleController = Me.LayoutControl1
        Me.SoftwareImage.TabIndex = 5
        '
        'SoftwareActualVersionLabel
        '
        Me.SoftwareActualVersionLabel.Appearance.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.SoftwareActualVersionLabel.Appearance.Options.UseFont = True
        Me.SoftwareActualVersionLabel.Location = New System.Drawing.Point(11, 93)
        Me.SoftwareActualVersionLabel.Name = "SoftwareActualVersionLabel"
        Me.SoftwareActualVersionLabel.Size = New System.Drawing.Size(116, 13)
        Me.SoftwareActualVersionLabel.StyleController = Me.LayoutControl1
        Me.SoftwareActualVersionLabel.TabIndex = 4
        Me.SoftwareActualVersionLabel.Text = "xVERSIONE:"
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.AppearanceGroup.BackColor = System.Drawing.Color.DarkGray
        Me.LayoutControlGroup1.AppearanceGroup.Options.UseBackColor = True
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroup2})
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(365, 183)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlGroup2
        '
        Me.LayoutControlGroup2.AppearanceGroup.BackColor = System.Drawing.Color.White
        Me.LayoutControlGroup2.AppearanceGroup.Options.UseBackColor = True
        Me.LayoutControlGroup2.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup2.GroupBordersVisible = False
        Me.LayoutControlGroup2.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem2, Me.LayoutControlItem5, Me.EmptySpaceItem1, Me.LayoutControlItem6, Me.LayoutControlItem4, Me.SimpleSeparator1, Me.LayoutControlItem7, Me.LayoutControlItem8, Me.LayoutControlItem10, Me.LayoutControlItem11, Me.EmptySpaceItem3, Me.LayoutControlItem3, Me.LayoutControlItem9, Me.LayoutControlItem1, Me.LayoutControlItem12})
        Me.LayoutControlGroup2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup2.Name = "LayoutControlGroup2"
        Me.LayoutControlGroup2.Padding = New DevExpress.XtraLayout.Utils.Padding(8, 8, 8, 2)
        Me.LayoutControlGroup2.Size = New System.Drawing.Size(365, 183)
        Me.LayoutControlGroup2.Spacing = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.SoftwareImage
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem2.MaxSize = New System.Drawing.Size(65, 65)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(65, 65)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(65, 73)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.SoftwareTitle
        Me.LayoutControlItem5.Location = New System.Drawing.Point(65, 0)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(135, 26)
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(200, 0)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(124, 26)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.CheckEdit1
        Me.LayoutControlItem6.Location = New System.Drawing.Point(324, 0)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(23, 26)
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.AppearanceItemCaption.Font = New System.Drawing.Font("Arial Narrow", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayoutControlItem4.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem4.Control = Me.SoftwareDescription
        Me.LayoutControlItem4.Location = New System.Drawing.Point(65, 26)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 0, 2)
        Me.LayoutControlItem4.Size = New System.Drawing.Size(282, 47)
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextVisible = False
        '
        'SimpleSeparator1
        '
        Me.SimpleSeparator1.AllowHotTrack = False
        Me.SimpleSeparator1.Location = New System.Drawing.Point(0, 73)
        Me.SimpleSeparator1.Name = "SimpleSeparator1"
        Me.SimpleSeparator1.Size = New System.Drawing.Size(347, 9)
        Me.SimpleSeparator1.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 5, 3)
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.Control = Me.SoftwareLastVersionLabel
        Me.LayoutControlItem7.Location = New System.Drawing.Point(0, 101)
        Me.LayoutControlItem7.MaxSize = New System.Drawing.Size(120, 17)
        Me.LayoutControlItem7.MinSize = New System.Drawing.Size(120, 17)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Size = New System.Drawing.Size(120, 19)
        Me.LayoutControlItem7.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem7.TextVisible = False
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.SoftwareLastVersionValue
        Me.LayoutControlItem8.Location = New System.Drawing.Point(120, 101)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Size = New System.Drawing.Size(227, 19)
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.TextVisible = False
        '
        'LayoutControlItem10
        '
        Me.LayoutControlItem10.Control = Me.BtnSoftwareManuale
        Me.LayoutControlItem10.Location = New System.Drawing.Point(81, 120)
        Me.LayoutControlItem10.MinSize = New System.Drawing.Size(81, 26)
        Me.LayoutControlItem10.Name = "LayoutControlItem10"
        Me.LayoutControlItem10.Size = New System.Drawing.Size(81, 51)
        Me.LayoutControlItem10.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem10.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem10.TextVisible = False
        '
        'LayoutControlItem11
        '
        Me.LayoutControlItem11.Control = Me.BtnSoftwareVideocorso
        Me.LayoutControlItem11.Location = New System.Drawing.Point(162, 120)
        Me.LayoutControlItem11.MinSize = New System.Drawing.Size(81, 26)
        Me.LayoutControlItem11.Name = "LayoutControlItem11"
        Me.LayoutControlItem11.Size = New System.Drawing.Size(81, 51)
        Me.LayoutControlItem11.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem11.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem11.TextVisible = False
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(243, 120)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(10, 51)
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.SoftwareAzione
        Me.LayoutControlItem3.Location = New System.Drawing.Point(253, 120)
        Me.LayoutControlItem3.MinSize = New System.Drawing.Size(94, 31)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 10, 2)
        Me.LayoutControlItem3.Size = New System.Drawing.Size(94, 51)
        Me.LayoutControlItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem9
        '
        Me.LayoutControlItem9.Control = Me.BtnSoftwareDettagli
        Me.LayoutControlItem9.Location = New System.Drawing.Point(0, 120)
        Me.LayoutControlItem9.MinSize = New System.Drawing.Size(81, 26)
        Me.LayoutControlItem9.Name = "LayoutControlItem9"
        Me.LayoutControlItem9.Size = New System.Drawing.Size(81, 51)
        Me.LayoutControlItem9.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem9.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem9.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.SoftwareActualVersionLabel
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 82)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(120, 17)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(120, 17)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(120, 19)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem12
        '
        Me.LayoutControlItem12.Control = Me.SoftwareActualVersionValue
        Me.LayoutControlItem12.Location = New System.Drawing.Point(120, 82)
        Me.LayoutControlItem12.Name = "LayoutControlItem12"
        Me.LayoutControlItem12.Size = New System.Drawing.Size(227, 19)
        Me.LayoutControlItem12.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem12.TextVisible = False
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(0, 169)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(383, 46)
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'UsrCtrlSoftware
        '
        Me.Appearance.BackColor = System.Drawing.Color.White
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Name = "UsrCtrlSoftware"
        Me.Size = New System.Drawing.Size(360, 200)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.CheckEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SoftwareImage.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SimpleSeparator1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents SoftwareActualVersionLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SoftwareImage As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents SoftwareTitle As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SoftwareDescription As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents BtnSoftwareVideocorso As UsrCtlButtonEx
    Friend WithEvents BtnSoftwareManuale As UsrCtlButtonEx
    Friend WithEvents BtnSoftwareDettagli As UsrCtlButtonEx
    Friend WithEvents SoftwareLastVersionValue As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SoftwareLastVersionLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CheckEdit1 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents SimpleSeparator1 As DevExpress.XtraLayout.SimpleSeparator
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem9 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem10 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem11 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents SoftwareAzione As UsrCtllargeButton
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents SoftwareActualVersionValue As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlGroup2 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem12 As DevExpress.XtraLayout.LayoutControlItem
End Class
