' Builds one fixed-size layout item for each software entry in ClsCoreData.gc_software that is not
' marked Nascosto, ordered by Ordine. It then shows or hides those items when observer messages
' arrive. The constructor calls FormLoad, which builds the items, registers the control as a
' listener and applies the background color. A GroupChange message filters the items by group, and
' UpdateContent only reapplies the color. String comparisons with = in this file ignore case
' because of Option Compare Text.
Option Compare Text

Public Class UsrCtrlSoftwareList
    Implements IObserver

    Public Sub New()

        ' Chiamata richiesta da Progettazione componenti.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        FormLoad()

    End Sub

    Public Sub FormLoad()
        ' In the designer, this skips building items and registering with the listener.
        If ClsApplicationProcedure.CheckDesignMode Then Exit Sub
        LayoutControl1.AllowCustomization = False
        CreateSoftwareControl()
        ClsCoreData.ApplicationListner.AddListner(Me)
        SetContent()
    End Sub

    Public Sub DeleteExistingControl()
        Dim L_List As New List(Of DevExpress.XtraLayout.LayoutControlItem)
        ' Removal runs over a separate list so the group's Items collection is not changed while
        ' it is being enumerated.
        GruppoSoftware.Items.OfType(Of DevExpress.XtraLayout.LayoutControlItem).ToList.ForEach(Sub(l) L_List.Add(l))
        L_List.ForEach(
            Sub(l)
                Dim ItemControl As Control = l.Control
                GruppoSoftware.Remove(l)
                ' Disposing the hosted control after removing its item keeps repeated rebuilds
                ' from piling up old UsrCtrlSoftware instances.
                ItemControl.Dispose()
            End Sub)
    End Sub

    Public Sub CreateSoftwareControl()
        LayoutControl1.SuspendLayout()
        GruppoSoftware.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        DeleteExistingControl()

        Dim Li_Data As List(Of ClsAppSoftware) = ClsCoreData.gc_software.Values.ToList
        ' The sort is ascending by Ordine, and List.Sort is not stable, so entries with equal
        ' Ordine may come out in any order.
        Li_Data.Sort(Function(x As ClsAppSoftware, y As ClsAppSoftware)
                         Return x.Ordine.CompareTo(y.Ordine)
                     End Function)


        Dim L_Item As DevExpress.XtraLayout.LayoutControlItem
        Dim size As New Size(392, 186)
        Dim curPadding As New DevExpress.XtraLayout.Utils.Padding(4)
        ' With padding 4 on each side, the item size becomes 400 by 194; MinSize and MaxSize are
        ' equal, so items cannot stretch.
        size.Width += (curPadding.Left + curPadding.Right)
        size.Height += (curPadding.Top + curPadding.Bottom)
        Li_Data.FindAll(Function(Software As ClsAppSoftware) Not Software.Nascosto) _
               .ForEach(
            Sub(Software As ClsAppSoftware)
                L_Item = New DevExpress.XtraLayout.LayoutControlItem
                ' New items start hidden and appear only after Execute_menu_change marks them
                ' visible.
                L_Item.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.AlwaysHidden
                L_Item.TextVisible = False
                L_Item.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
                L_Item.MinSize = size
                L_Item.MaxSize = size
                L_Item.Padding = curPadding
                L_Item.Name = "L_" & Software.RegistryName
                L_Item.Control = New UsrCtrlSoftware(Software) With _
                {.Name = Software.RegistryName, .Width = 360, .Height = 200, .Visible = False}
                GruppoSoftware.AddItem(L_Item)
            End Sub)
        GruppoSoftware.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        LayoutControl1.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Messages that are not clsCommandMsg, and action types other than these two, are ignored.
    ''' </summary>
    Public Sub HandleEvent(EventToHandle As Object) Implements IObserver.HandleEvent
        If TypeOf EventToHandle Is clsCommandMsg Then
            Dim L_CommandMsg As clsCommandMsg = CType(EventToHandle, clsCommandMsg)
            Select Case L_CommandMsg.ActionType
                Case clsCommandMsg.EnumCommandMsg.GroupChange
                    Execute_menu_change(L_CommandMsg.ActionInfo)
                    Exit Select
                Case clsCommandMsg.EnumCommandMsg.UpdateContent
                    SetContent()
                    Exit Select
            End Select
        End If
    End Sub

    Sub SetContent()
        GruppoSoftware.AppearanceGroup.BackColor = ClsCoreData.Color_BackGround
    End Sub

    Public Sub Execute_menu_change(Group As String)
        LayoutControl1.SuspendLayout()
        LayoutControl1.BeginUpdate()

        ' Group must name an entry in gc_gruppi.
        Dim L_Gruppo As ClsGruppo = ClsCoreData.gc_gruppi.Item(Group)
        ' A group type of 0 shows only software flagged DaAggiornare, not every entry.
        Dim L_ShowAllSoftware As Boolean = (L_Gruppo.IdTipoGruppo = 0)
        GruppoSoftware.Items.OfType(Of DevExpress.XtraLayout.LayoutControlItem).ToList.ForEach(
                                Sub(l)
                                    ' The cast holds because CreateSoftwareControl puts only
                                    ' UsrCtrlSoftware controls into the group.
                                    Dim curSoftware As ClsAppSoftware = CType(l.Control, UsrCtrlSoftware).Software

                                    If L_ShowAllSoftware Then
                                        If curSoftware.DaAggiornare Then
                                            l.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                                        Else
                                            l.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.AlwaysHidden
                                        End If
                                    Else
                                        ' An item is visible when any tuple in the group's
                                        ' Software has an Item2 whose Key matches this software's
                                        ' Key.
                                        If L_Gruppo.Software.ToList _
                                           .FirstOrDefault(Function(t) t.Item2.Key = curSoftware.Key) IsNot Nothing Then
                                            l.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                                        Else
                                            l.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.AlwaysHidden
                                        End If
                                    End If
                                End Sub)
        ' These calls close the update and the layout suspension in the reverse order they were
        ' opened.
        LayoutControl1.EndUpdate()
        LayoutControl1.ResumeLayout()
    End Sub
End Class
