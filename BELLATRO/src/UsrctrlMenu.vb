' Shows the application's groups as a single-column, vertical tile menu and keeps it in step with
' application commands. LoadDataSource builds menu items from the global group and software
' collections and binds them to the grid. The control registers itself as a listener when loaded
' and removes itself when disposed. Update commands either rebuild the content or refocus a tile.
' Each focus change sends a GroupChange command carrying the focused item's key.
Option Compare Text
Imports System.Windows.Forms
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Tile
Imports DevExpress.XtraGrid.Views.Tile.ViewInfo
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Public Class UsrctrlMenu
    Implements IObserver
    Private Lc_Menu As New List(Of ClsMenuItem)

    Public Sub New()
        ' InitializeComponent must run before FormLoad, because FormLoad configures GridMenuView
        ' and binds GridMenu.
        MyBase.New()
        InitializeComponent()
        FormLoad()
    End Sub

    Public Sub FormLoad()
        ' In the designer this skips view setup, data loading and listener registration.
        If ClsApplicationProcedure.CheckDesignMode = True Then Exit Sub
        SetView(GridMenuView)
        LoadDataSource()
        ' Registration comes after the first data load. From here on, UpdateContent and
        ' UpdateDataGraphics commands reach HandleEvent.
        ClsCoreData.ApplicationListner.AddListner(Me)
        ' SetContent calls LoadDataSource again and applies the current colours.
        SetContent()
    End Sub

    Public Sub SetView(ByVal view As TileView)
        view.OptionsTiles.ItemSize = New Size(70, 70)
        view.OptionsTiles.ColumnCount = 1
        view.OptionsTiles.Orientation = System.Windows.Forms.Orientation.Vertical
        view.OptionsTiles.ItemPadding = New System.Windows.Forms.Padding(0)
        view.OptionsTiles.HighlightFocusedTileStyle = DevExpress.XtraGrid.Views.Tile.HighlightFocusedTileStyle.Hover
        view.OptionsTiles.HorizontalContentAlignment = DevExpress.Utils.HorzAlignment.Near
        view.OptionsTiles.Padding = New System.Windows.Forms.Padding(5)
        view.OptionsView.AnimationType = DevExpress.XtraGrid.Views.Base.GridAnimationType.AnimateLayoutChanges
        view.OptionsTiles.ScrollMode = DevExpress.XtraEditors.TileControlScrollMode.Touch
        view.OptionsTiles.AllowItemHover = True
        view.FocusBorderColor = ClsCoreData.Color_FocusBorder
        view.Appearance.EmptySpace.BackColor = Color.Transparent
        ' Binding colEnable as the enabled column shows tiles whose Enable is False as disabled.
        ' The MouseMove handler reads the same flag.
        view.ColumnSet.EnabledColumn = colEnable
    End Sub

    Public Sub SetContent()
        ' Rebuilding the list and refreshing the grid lets changes in groups or pending updates
        ' show up. Re-reading the colours picks up any new values.
        LoadDataSource()
        GridMenu.RefreshDataSource()
        GridMenuView.FocusBorderColor = ClsCoreData.Color_FocusBorder
        GridMenuView.Appearance.EmptySpace.BackColor = ClsCoreData.Color_BackGround
    End Sub

    Public Sub LoadDataSource()
        Dim Lc_SoftwareODLS = ClsCoreData.gc_software.Values.ToList

        ' Only the number of these software entries is used: whether any non-hidden software is
        ' flagged for update.
        Dim Lc_SoftwareODLS_to_Update As List(Of ClsAppSoftware) = Lc_SoftwareODLS.FindAll(Function(Software) Software.DaAggiornare = True And Software.Nascosto = False).ToList

        Dim Lc_Menu_Item As ClsMenuItem = Nothing
        ' The same list instance is cleared and refilled, so repeated loads never duplicate items.
        Lc_Menu.Clear()

        'Inseriamo i Gruppi
        ClsCoreData.gc_gruppi.Values.ToList.ForEach(Sub(Gruppo)
                                                        Lc_Menu_Item = New ClsMenuItem

                                                        Lc_Menu_Item.Key = Gruppo.Key
                                                        Lc_Menu_Item.IdTipoGruppo = Gruppo.IdTipoGruppo
                                                        Lc_Menu_Item.MenuImage = ClsApplicationProcedure.GetImageById(Gruppo.IdImmagine, ClsApplicationProcedure.GetLinguaCorrente, ClsCoreData.Repository_Immagini)
                                                        Lc_Menu_Item.MenuCaption = ClsApplicationProcedure.Traduzione(Gruppo.IdTraduzione)
                                                        Lc_Menu_Item.Order = Gruppo.Ordine

                                                        Select Case Gruppo.IdTipoGruppo

                                                            Case 0 'Tab Attualizza sistema
                                                                ' The type 0 group is always added, but it is
                                                                ' disabled when nothing is pending. Other groups
                                                                ' appear only if they contain at least one software.
                                                                If Lc_SoftwareODLS_to_Update.Count = 0 Then Lc_Menu_Item.Enable = False
                                                                Lc_Menu.Add(Lc_Menu_Item)

                                                            Case Else
                                                                If Gruppo.Software.Count > 0 Then
                                                                    Lc_Menu.Add(Lc_Menu_Item)
                                                                End If

                                                        End Select

                                                    End Sub)

        ' Items are ordered by ascending Order. For example, groups with orders 3, 1 and 2 appear
        ' as 1, 2, 3.
        Lc_Menu.Sort(Function(t1, t2) t1.Order.CompareTo(t2.Order))

        GridMenu.DataSource = Lc_Menu

    End Sub

    Public Sub FocusItem()
        ' Prefers the type 0 tile. If that tile is disabled, focus goes to the type 2 tile
        ' instead. The local variable shadows the field, so the field is reached through Me.
        Dim Lc_Menu As ClsMenuItem = Me.Lc_Menu.FirstOrDefault(Function(g) g.IdTipoGruppo = 0)
        If Lc_Menu.Enable = False Then Lc_Menu = Me.Lc_Menu.FirstOrDefault(Function(g) g.IdTipoGruppo = 2)

        ' The item's position in the bound list is converted into the view's row handle.
        Dim Lc_RowHandler As Integer = Me.GridMenu.DataSource.IndexOf(Lc_Menu)
        Dim Lc_Gv_Handler As Integer = Me.GridMenuView.GetRowHandle(Lc_RowHandler)

        ' Moving focus to Int32.MinValue first makes the next assignment a real change.
        ' FocusedRowChanged then fires and re-sends GroupChange even if that tile was already
        ' focused.
        Me.GridMenuView.FocusedRowHandle = Int32.MinValue
        Me.GridMenuView.FocusedRowHandle = Lc_Gv_Handler


    End Sub

    Private Sub GridMenuView_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GridMenuView.FocusedRowChanged
        Dim Lc_MenuItem As ClsMenuItem = GridMenuView.GetFocusedRow
        ' No command is sent when no row is focused, such as after the temporary Int32.MinValue
        ' handle.
        If Lc_MenuItem Is Nothing = False Then
            ClsApplicationProcedure.ExcuteAction(clsCommandMsg.EnumCommandMsg.GroupChange, Lc_MenuItem.Key)
        End If
    End Sub


    Private Sub UsrctrlMenu_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Stops the disposed control from receiving further application events.
        ClsCoreData.ApplicationListner.RemoveListner(Me)
    End Sub

    Public Sub HandleEvent(ByVal EventToHandle As Object) Implements IObserver.HandleEvent
        ' Only clsCommandMsg messages with UpdateDataGraphics or UpdateContent are acted on. Every
        ' other message is ignored.
        If TypeOf EventToHandle Is clsCommandMsg Then
            Dim CommandMessage As clsCommandMsg = EventToHandle

            Select Case CommandMessage.ActionType

                Case clsCommandMsg.EnumCommandMsg.UpdateDataGraphics
                    FocusItem()

                Case clsCommandMsg.EnumCommandMsg.UpdateContent
                    SetContent()

            End Select

        End If

    End Sub

    Private Sub UsrctrlMenu_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        ' Refreshes the view so the tiles are laid out again for the new size.
        Me.GridMenuView.RefreshData()
    End Sub

    Private Sub GridMenuView_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridMenuView.MouseMove
        Dim View As TileView = TryCast(sender, TileView)
        Dim hi As TileViewHitInfo = View.CalcHitInfo(e.Location)

        ' The hand cursor appears only over an enabled tile. Disabled tiles and empty space get
        ' the default cursor.
        If hi.HitTest = TileControlHitTest.Item Then
            Dim Lc_MenuItem As ClsMenuItem = GridMenuView.GetRow(hi.RowHandle)
            If Lc_MenuItem Is Nothing = False Then
                If Lc_MenuItem.Enable = True Then
                    View.GridControl.Cursor = Cursors.Hand
                Else
                    View.GridControl.Cursor = Cursors.Default
                End If
            Else
                View.GridControl.Cursor = Cursors.Default
            End If
        Else
            View.GridControl.Cursor = Cursors.Default
        End If
    End Sub

End Class
