''' <summary>
''' Pairs a command kind with an untyped payload, which stays Nothing when only the kind is given.
''' </summary>
Public Class clsCommandMsg
    Public Property ActionType As EnumCommandMsg
    Public Property ActionInfo As Object = Nothing

    Public Sub New(ByVal ActionType As EnumCommandMsg)

        Me.ActionType = ActionType
    End Sub
    Public Sub New(ByVal ActionType As EnumCommandMsg, ByVal ActionInfo As Object)

        Me.ActionType = ActionType
        Me.ActionInfo = ActionInfo
    End Sub
    ''' <summary>
    ''' Members carry explicit spaced values, so any stored or compared number depends on them
    ''' staying fixed.
    ''' </summary>
    Public Enum EnumCommandMsg
        none = 0
        UpdataDataSource = 10
        UpdateDataGraphics = 20
        GroupChange = 30
        Update_status = 50
        Start_Update = 60
        End_Update = 70
        UpdateSoftware = 80
        Status_Message = 90
        SetSoftwarePicture = 100
        DownloadVersion = 110
        UpdateContent = 120
    End Enum
End Class
