''' <summary>
''' Serializable data holder for one menu entry's display and state settings; new instances start
''' visible and enabled, with no image.
''' </summary>
<Serializable>
Public Class ClsMenuItem
    Public Property Key As String
    Public Property IdTipoGruppo As Integer
    Public Property MenuImage As Image = Nothing
    Public Property MenuCaption As String
    Public Property MenuToolTip As String
    Public Property Visible As Boolean = True
    Public Property Enable As Boolean = True
    Public Property Order As Integer
    Public Property Checked As Boolean
End Class
