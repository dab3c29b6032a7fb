<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UsrctrlMenu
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim TileTableColumnDefinition2 As DevExpress.XtraEditors.TableLayout.TableColumnDefinition = New DevExpress.XtraEditors.TableLayout.TableColumnDefinition()
        Dim TileTableRowDefinition2 As DevExpress.XtraEditors.TableLayout.TableRowDefinition = New DevExpress.XtraEditors.TableLayout.TableRowDefinition()
        Dim TileViewItemElement3 As DevExpress.XtraGrid.Views.Tile.TileViewItemElement = New DevExpress.XtraGrid.Views.Tile.TileViewItemElement()
        Dim TileViewItemElement4 As DevExpress.XtraGrid.Views.Tile.TileViewItemElement = New DevExpress.XtraGrid.Views.Tile.TileViewItemElement()
        Me.colMenuImage = New DevExpress.XtraGrid.Columns.TileViewColumn()
        Me.colMenuCaption = New DevExpress.XtraGrid.Columns.TileViewColumn()
        Me.GridMenu = New DevExpress.XtraGrid.GridControl()
        Me.ClsMenuItemBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.GridMenuView = New DevExpress.XtraGrid.Views.Tile.TileView()
        Me.colMenuToolTip = New DevExpress.XtraGrid.Columns.TileViewColumn()
        Me.colVisible = New DevExpress.XtraGrid.Columns.TileViewColumn()
        Me.colEnable = New DevExpress.XtraGrid.Columns.TileViewColumn()
        Me.colOrder = New DevExpress.XtraGrid.Columns.TileViewColumn()
        Me.colReference = New DevExpress.XtraGrid.Columns.TileViewColumn()
        Me.colChecked = New DevExpress.XtraGrid.Columns.TileViewColumn()
        Me.colCommand = New DevExpress.XtraGrid.Columns.TileViewColumn()
        CType(Me.GridMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClsMenuItemBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridMenuView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'colMenuImage
        '
        Me.colMenuImage.FieldName = "MenuImage"
        Me.colMenuImage.Name = "colMenuImage"
        Me.colMenuImage.Visible = True
        Me.colMenuImage.VisibleIndex = 0
        '
        'colMenuCaption
        '
        Me.colMenuCaption.FieldName = "MenuCaption"
        Me.colMenuCaption.Name = "colMenuCaption"
        Me.colMenuCaption.Visible = True
        Me.colMenuCaption.VisibleIndex = 1
        '
        'GridMenu
        '
        Me.GridMenu.DataSource = Me.ClsMenuItemBindingSource
        Me.GridMenu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridMenu.Location = New System.Drawing.Point(0, 0)
        Me.GridMenu.MainView = Me.GridMenuView
        Me.GridMenu.Name = "GridMenu"
        Me.GridMenu.Size = New System.Drawing.Size(319, 511)
        Me.GridMenu.TabIndex = 0
        Me.GridMenu.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridMenuView})
        '
        'ClsMenuItemBindingSource
        '
        Me.ClsMenuItemBindingSource.DataSource = GetType(BELLATRO.ClsMenuItem)
        '
        'GridMenuView
        '
        Me.GridMenuView.Appearance.ItemSelected.BorderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(69, Byte), Integer), CType(CType(18, Byte), Integer))
        Me.GridMenuView.Appearance.ItemSelected.Options.UseBorderColor = True
        Me.GridMenuView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colMenuImage, Me.colMenuCaption, Me.colMenuToolTip, Me.colVisible, Me.colEnable, Me.colOrder, Me.colReference, Me.colChecked, Me.colCommand})
        Me.GridMenuView.GridControl = Me.GridMenu
        Me.GridMenuView.Name = "GridMenuView"
        Me.GridMenuView.OptionsTiles.ItemSize = New System.Drawing.Size(66, 66)
        Me.GridMenuView.TileColumns.Add(TileTableColumnDefinition2)
        Me.GridMenuView.TileRows.Add(TileTableRowDefinition2)
        TileViewItemElement3.Column = Me.colMenuImage
        TileViewItemElement3.ImageOptions.ImageAlignment = DevExpress.XtraEditors.TileItemContentAlignment.MiddleCenter
        TileViewItemElement3.ImageOptions.ImageScaleMode = DevExpress.XtraEditors.TileItemImageScaleMode.Squeeze
        TileViewItemElement3.ImageOptions.ImageSize = New System.Drawing.Size(64, 64)
        TileViewItemElement3.Name = "colMenuImage"
        TileViewItemElement3.Text = "colMenuImage"
        TileViewItemElement3.TextAlignment = DevExpress.XtraEditors.TileItemContentAlignment.MiddleCenter
        TileViewItemElement4.Appearance.Normal.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TileViewItemElement4.Appearance.Normal.Options.UseFont = True
        TileViewItemElement4.Appearance.Normal.Options.UseTextOptions = True
        TileViewItemElement4.Appearance.Normal.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        TileViewItemElement4.Appearance.Pressed.Options.UseTextOptions = True
        TileViewItemElement4.Appearance.Pressed.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        TileViewItemElement4.Column = Me.colMenuCaption
        TileViewItemElement4.ImageOptions.ImageAlignment = DevExpress.XtraEditors.TileItemContentAlignment.MiddleCenter
        TileViewItemElement4.ImageOptions.ImageScaleMode = DevExpress.XtraEditors.TileItemImageScaleMode.ZoomOutside
        TileViewItemElement4.Text = "colMenuCaption"
        TileViewItemElement4.TextAlignment = DevExpress.XtraEditors.TileItemContentAlignment.MiddleCenter
        Me.GridMenuView.TileTemplate.Add(TileViewItemElement3)
        Me.GridMenuView.TileTemplate.Add(TileViewItemElement4)
        '
        'colMenuToolTip
        '
        Me.colMenuToolTip.FieldName = "MenuToolTip"
        Me.colMenuToolTip.Name = "colMenuToolTip"
        Me.colMenuToolTip.Visible = True
        Me.colMenuToolTip.VisibleIndex = 2
        '
        'colVisible
        '
        Me.colVisible.FieldName = "Visible"
        Me.colVisible.Name = "colVisible"
        Me.colVisible.Visible = True
        Me.colVisible.VisibleIndex = 3
        '
        'colEnable
        '
        Me.colEnable.FieldName = "Enable"
        Me.colEnable.Name = "colEnable"
        Me.colEnable.Visible = True
        Me.colEnable.VisibleIndex = 4
        '
        'colOrder
        '
        Me.colOrder.FieldName = "Order"
        Me.colOrder.Name = "colOrder"
        Me.colOrder.Visible = True
        Me.colOrder.VisibleIndex = 5
        '
        'colReference
        '
        Me.colReference.FieldName = "Reference"
        Me.colReference.Name = "colReference"
        Me.colReference.Visible = True
        Me.colReference.VisibleIndex = 6
        '
        'colChecked
        '
        Me.colChecked.FieldName = "Checked"
        Me.colChecked.Name = "colChecked"
        Me.colChecked.Visible = True
        Me.colChecked.VisibleIndex = 7
        '
        'colCommand
        '
        Me.colCommand.FieldName = "Command"
        Me.colCommand.Name = "colCommand"
        Me.colCommand.Visible = True
        Me.colCommand.VisibleIndex = 8
        '
        'UsrctrlMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GridMenu)
        Me.Name = "UsrctrlMenu"
        Me.Size = New System.Drawing.Size(319, 511)
        CType(Me.GridMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClsMenuItemBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridMenuView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GridMenu As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridMenuView As DevExpress.XtraGrid.Views.Tile.TileView
    Friend WithEvents ClsMenuItemBindingSource As BindingSource
    Friend WithEvents colMenuImage As DevExpress.XtraGrid.Columns.TileViewColumn
    Friend WithEvents colMenuCaption As DevExpress.XtraGrid.Columns.TileViewColumn
    Friend WithEvents colMenuToolTip As DevExpress.XtraGrid.Columns.TileViewColumn
    Friend WithEvents colVisible As DevExpress.XtraGrid.Columns.TileViewColumn
    Friend WithEvents colEnable As DevExpress.XtraGrid.Columns.TileViewColumn
    Friend WithEvents colOrder As DevExpress.XtraGrid.Columns.TileViewColumn
    Friend WithEvents colReference As DevExpress.XtraGrid.Columns.TileViewColumn
    Friend WithEvents colChecked As DevExpress.XtraGrid.Columns.TileViewColumn
    Friend WithEvents colCommand As DevExpress.XtraGrid.Columns.TileViewColumn
End Class
