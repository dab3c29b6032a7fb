<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrctrlSoftware
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usrctrlSoftware))
        Me.chkSelectLeft = New DevExpress.XtraEditors.CheckEdit
        Me.PanelLeft = New System.Windows.Forms.Panel
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        Me.LblDescrizioneLeft = New DevExpress.XtraEditors.LabelControl
        Me.LblTitoloLeft = New DevExpress.XtraEditors.LabelControl
        Me.ShapeContainer2 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer
        Me.Box = New Microsoft.VisualBasic.PowerPacks.RectangleShape
        Me.PanelRight = New System.Windows.Forms.Panel
        Me.chkSelectRight = New DevExpress.XtraEditors.CheckEdit
        Me.LblDescrizioneRight = New DevExpress.XtraEditors.LabelControl
        Me.LblTitoloRight = New DevExpress.XtraEditors.LabelControl
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer
        Me.BoxRight = New Microsoft.VisualBasic.PowerPacks.RectangleShape
        Me.PictErrorRigtht = New DevExpress.XtraEditors.PictureEdit
        Me.PictLogoRight = New DevExpress.XtraEditors.PictureEdit
        Me.PictErrorLeft = New DevExpress.XtraEditors.PictureEdit
        Me.PictLogoLeft = New DevExpress.XtraEditors.PictureEdit
        CType(Me.chkSelectLeft.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelLeft.SuspendLayout()
        Me.PanelRight.SuspendLayout()
        CType(Me.chkSelectRight.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictErrorRigtht.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictLogoRight.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictErrorLeft.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictLogoLeft.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkSelectLeft
        '
        Me.chkSelectLeft.Location = New System.Drawing.Point(4, 12)
        Me.chkSelectLeft.Name = "chkSelectLeft"
        Me.chkSelectLeft.Properties.Caption = ""
        Me.chkSelectLeft.Size = New System.Drawing.Size(18, 19)
        Me.chkSelectLeft.TabIndex = 0
        '
        'PanelLeft
        '
        Me.PanelLeft.BackColor = System.Drawing.Color.Transparent
        Me.PanelLeft.Controls.Add(Me.PictErrorLeft)
        Me.PanelLeft.Controls.Add(Me.LblDescrizioneLeft)
        Me.PanelLeft.Controls.Add(Me.LblTitoloLeft)
        Me.PanelLeft.Controls.Add(Me.PictLogoLeft)
        Me.PanelLeft.Controls.Add(Me.chkSelectLeft)
        Me.PanelLeft.Controls.Add(Me.ShapeContainer2)
        Me.PanelLeft.ForeColor = System.Drawing.Color.Black
        Me.PanelLeft.Location = New System.Drawing.Point(0, 0)
        Me.PanelLeft.Margin = New System.Windows.Forms.Padding(0)
        Me.PanelLeft.Name = "PanelLeft"
        Me.PanelLeft.Size = New System.Drawing.Size(276, 44)
        Me.PanelLeft.TabIndex = 1
        '
        'LblDescrizioneLeft
        '
        Me.LblDescrizioneLeft.Appearance.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.LblDescrizioneLeft.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.LblDescrizioneLeft.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.LblDescrizioneLeft.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LblDescrizioneLeft.Location = New System.Drawing.Point(96, 16)
        Me.LblDescrizioneLeft.Name = "LblDescrizioneLeft"
        Me.LblDescrizioneLeft.Size = New System.Drawing.Size(172, 24)
        Me.LblDescrizioneLeft.TabIndex = 4
        Me.LblDescrizioneLeft.Text = "Software per definizione del livello dell'impianto"
        '
        'LblTitoloLeft
        '
        Me.LblTitoloLeft.Appearance.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.LblTitoloLeft.Location = New System.Drawing.Point(96, 4)
        Me.LblTitoloLeft.Name = "LblTitoloLeft"
        Me.LblTitoloLeft.Size = New System.Drawing.Size(26, 11)
        Me.LblTitoloLeft.TabIndex = 3
        Me.LblTitoloLeft.Text = "Prolite"
        '
        'ShapeContainer2
        '
        Me.ShapeContainer2.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer2.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer2.Name = "ShapeContainer2"
        Me.ShapeContainer2.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.Box})
        Me.ShapeContainer2.Size = New System.Drawing.Size(276, 44)
        Me.ShapeContainer2.TabIndex = 5
        Me.ShapeContainer2.TabStop = False
        '
        'Box
        '
        Me.Box.BorderColor = System.Drawing.Color.Transparent
        Me.Box.Location = New System.Drawing.Point(2, 2)
        Me.Box.Name = "Box"
        Me.Box.Size = New System.Drawing.Size(267, 38)
        '
        'PanelRight
        '
        Me.PanelRight.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PanelRight.Controls.Add(Me.PictErrorRigtht)
        Me.PanelRight.Controls.Add(Me.chkSelectRight)
        Me.PanelRight.Controls.Add(Me.PictLogoRight)
        Me.PanelRight.Controls.Add(Me.LblDescrizioneRight)
        Me.PanelRight.Controls.Add(Me.LblTitoloRight)
        Me.PanelRight.Controls.Add(Me.ShapeContainer1)
        Me.PanelRight.ForeColor = System.Drawing.Color.Yellow
        Me.PanelRight.Location = New System.Drawing.Point(280, 0)
        Me.PanelRight.Margin = New System.Windows.Forms.Padding(0)
        Me.PanelRight.Name = "PanelRight"
        Me.PanelRight.Size = New System.Drawing.Size(276, 44)
        Me.PanelRight.TabIndex = 2
        '
        'chkSelectRight
        '
        Me.chkSelectRight.Location = New System.Drawing.Point(252, 12)
        Me.chkSelectRight.Name = "chkSelectRight"
        Me.chkSelectRight.Properties.Caption = ""
        Me.chkSelectRight.Size = New System.Drawing.Size(18, 19)
        Me.chkSelectRight.TabIndex = 0
        '
        'LblDescrizioneRight
        '
        Me.LblDescrizioneRight.Appearance.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.LblDescrizioneRight.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.LblDescrizioneRight.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.LblDescrizioneRight.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.LblDescrizioneRight.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LblDescrizioneRight.Location = New System.Drawing.Point(4, 16)
        Me.LblDescrizioneRight.Name = "LblDescrizioneRight"
        Me.LblDescrizioneRight.Size = New System.Drawing.Size(172, 24)
        Me.LblDescrizioneRight.TabIndex = 4
        Me.LblDescrizioneRight.Text = "Software per definizione del livello dell'impianto"
        '
        'LblTitoloRight
        '
        Me.LblTitoloRight.Appearance.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.LblTitoloRight.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.LblTitoloRight.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LblTitoloRight.Location = New System.Drawing.Point(4, 4)
        Me.LblTitoloRight.Name = "LblTitoloRight"
        Me.LblTitoloRight.Size = New System.Drawing.Size(172, 12)
        Me.LblTitoloRight.TabIndex = 3
        Me.LblTitoloRight.Text = "Prolite"
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.BoxRight})
        Me.ShapeContainer1.Size = New System.Drawing.Size(276, 44)
        Me.ShapeContainer1.TabIndex = 5
        Me.ShapeContainer1.TabStop = False
        '
        'BoxRight
        '
        Me.BoxRight.BorderColor = System.Drawing.Color.Transparent
        Me.BoxRight.Location = New System.Drawing.Point(2, 2)
        Me.BoxRight.Name = "BoxRight"
        Me.BoxRight.Size = New System.Drawing.Size(267, 38)
        '
        'PictErrorRigtht
        '
        Me.PictErrorRigtht.EditValue = My.Resources.Resources.error_icon
        Me.PictErrorRigtht.Location = New System.Drawing.Point(2, 2)
        Me.PictErrorRigtht.Margin = New System.Windows.Forms.Padding(0)
        Me.PictErrorRigtht.Name = "PictErrorRigtht"
        Me.PictErrorRigtht.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictErrorRigtht.Properties.Appearance.Options.UseBackColor = True
        Me.PictErrorRigtht.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictErrorRigtht.Properties.ReadOnly = True
        Me.PictErrorRigtht.Properties.ShowMenu = False
        Me.PictErrorRigtht.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch
        Me.PictErrorRigtht.Size = New System.Drawing.Size(16, 16)
        Me.PictErrorRigtht.TabIndex = 4
        Me.PictErrorRigtht.ToolTipController = Me.ToolTipController1
        '
        'PictLogoRight
        '
        Me.PictLogoRight.EditValue = resources.GetObject("PictLogoRight.EditValue")
        Me.PictLogoRight.Location = New System.Drawing.Point(180, 4)
        Me.PictLogoRight.Margin = New System.Windows.Forms.Padding(0)
        Me.PictLogoRight.Name = "PictLogoRight"
        Me.PictLogoRight.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictLogoRight.Properties.ReadOnly = True
        Me.PictLogoRight.Properties.ShowMenu = False
        Me.PictLogoRight.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch
        Me.PictLogoRight.Size = New System.Drawing.Size(67, 34)
        Me.PictLogoRight.TabIndex = 2
        Me.PictLogoRight.ToolTipController = Me.ToolTipController1
        '
        'PictErrorLeft
        '
        Me.PictErrorLeft.EditValue = My.Resources.Resources.error_icon
        Me.PictErrorLeft.Location = New System.Drawing.Point(258, 2)
        Me.PictErrorLeft.Margin = New System.Windows.Forms.Padding(0)
        Me.PictErrorLeft.Name = "PictErrorLeft"
        Me.PictErrorLeft.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictErrorLeft.Properties.Appearance.Options.UseBackColor = True
        Me.PictErrorLeft.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictErrorLeft.Properties.ReadOnly = True
        Me.PictErrorLeft.Properties.ShowMenu = False
        Me.PictErrorLeft.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch
        Me.PictErrorLeft.Size = New System.Drawing.Size(16, 16)
        Me.PictErrorLeft.TabIndex = 3
        Me.PictErrorLeft.ToolTipController = Me.ToolTipController1
        '
        'PictLogoLeft
        '
        Me.PictLogoLeft.EditValue = resources.GetObject("PictLogoLeft.EditValue")
        Me.PictLogoLeft.Location = New System.Drawing.Point(24, 4)
        Me.PictLogoLeft.Margin = New System.Windows.Forms.Padding(0)
        Me.PictLogoLeft.Name = "PictLogoLeft"
        Me.PictLogoLeft.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictLogoLeft.Properties.ReadOnly = True
        Me.PictLogoLeft.Properties.ShowMenu = False
        Me.PictLogoLeft.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch
        Me.PictLogoLeft.Size = New System.Drawing.Size(67, 34)
        Me.PictLogoLeft.TabIndex = 2
        Me.PictLogoLeft.ToolTipController = Me.ToolTipController1
        '
        'usrctrlSoftware
        '
        Me.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Appearance.ForeColor = System.Drawing.Color.LightGray
        Me.Appearance.Options.UseBackColor = True
        Me.Appearance.Options.UseForeColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanelRight)
        Me.Controls.Add(Me.PanelLeft)
        Me.Name = "usrctrlSoftware"
        Me.Size = New System.Drawing.Size(738, 415)
        CType(Me.chkSelectLeft.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelLeft.ResumeLayout(False)
        Me.PanelLeft.PerformLayout()
        Me.PanelRight.ResumeLayout(False)
        CType(Me.chkSelectRight.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictErrorRigtht.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictLogoRight.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictErrorLeft.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictLogoLeft.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkSelectLeft As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents PanelLeft As System.Windows.Forms.Panel
    Friend WithEvents LblDescrizioneLeft As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LblTitoloLeft As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PictLogoLeft As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    Friend WithEvents ShapeContainer2 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents Box As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents PanelRight As System.Windows.Forms.Panel
    Friend WithEvents chkSelectRight As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents PictLogoRight As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents LblDescrizioneRight As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LblTitoloRight As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents BoxRight As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents PictErrorLeft As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents PictErrorRigtht As DevExpress.XtraEditors.PictureEdit

End Class
